-- Shop database: the tables that the LINQ mappings and the program's SQL name.
CREATE TABLE [dbo].[Negozio] (
    [IDNegozio] nvarchar(10) NOT NULL PRIMARY KEY,
    [IDCliente] int NOT NULL DEFAULT (0),
    [Descrizione] nvarchar(150) NULL,
    [Indirizzo] nvarchar(150) NULL,
    [Citta] nvarchar(50) NULL,
    [CAP] nvarchar(20) NULL,
    [Provincia] nvarchar(20) NULL,
    [Paese] nvarchar(50) NULL,
    [UserIns] nvarchar(50) NOT NULL DEFAULT (''),
    [DataIns] datetime NOT NULL DEFAULT ('1900-01-01'),
    [UserMod] nvarchar(50) NULL,
    [DataMod] datetime NULL,
    [Selezionato] int NULL,
    [Disabilitato] bit NOT NULL DEFAULT (0),
    [DataStartUP] datetime NULL,
    [SyncBen] datetime NULL,
    [FTPPassword] nvarchar(50) NULL
)
GO
CREATE TABLE [dbo].[Articolo] (
    [IDArticolo] nvarchar(50) NOT NULL PRIMARY KEY,
    [Articolo] nvarchar(50) NOT NULL,
    [Taglia] nvarchar(5) NOT NULL,
    [Colore] nvarchar(5) NOT NULL,
    [Descrizione] nvarchar(100) NOT NULL DEFAULT (''),
    [Gruppo] nvarchar(5) NOT NULL DEFAULT (''),
    [Famiglia] nvarchar(5) NOT NULL DEFAULT (''),
    [Sesso] nvarchar(5) NOT NULL DEFAULT (''),
    [Linea] nvarchar(5) NOT NULL DEFAULT (''),
    [Tipologia] nvarchar(5) NOT NULL DEFAULT (''),
    [Continuativo] nvarchar(5) NOT NULL DEFAULT (''),
    [Fascia] nvarchar(5) NOT NULL DEFAULT (''),
    [Reparto] nvarchar(5) NOT NULL DEFAULT (''),
    [Tema] nvarchar(5) NOT NULL DEFAULT (''),
    [Occasione] nvarchar(5) NOT NULL DEFAULT (''),
    [Costo] decimal(18,4) NOT NULL DEFAULT (0),
    [Prezzo] decimal(18,4) NOT NULL DEFAULT (0),
    [Stato] nvarchar(10) NOT NULL DEFAULT (''),
    [Tipo] nvarchar(10) NOT NULL DEFAULT (''),
    [Prezzo1] decimal(18,4) NOT NULL DEFAULT (0),
    [Prezzo2] decimal(18,4) NOT NULL DEFAULT (0),
    [Prezzo3] decimal(18,4) NOT NULL DEFAULT (0),
    [Prezzo4] decimal(18,4) NOT NULL DEFAULT (0),
    [Prezzo5] decimal(18,4) NOT NULL DEFAULT (0),
    [DataUltimoPrezzo] datetime NOT NULL DEFAULT ('1900-01-01'),
    [Anno] nvarchar(5) NOT NULL DEFAULT (''),
    [Stagione] nvarchar(5) NOT NULL DEFAULT (''),
    [NumStagione] nvarchar(5) NOT NULL DEFAULT (''),
    [Collezione] nvarchar(5) NOT NULL DEFAULT (''),
    [Marchio] nvarchar(5) NOT NULL DEFAULT (''),
    [Uscita] nvarchar(5) NOT NULL DEFAULT (''),
    [Azione] nvarchar(50) NOT NULL DEFAULT (''),
    [UserIns] nvarchar(50) NOT NULL DEFAULT (''),
    [DataIns] datetime NOT NULL DEFAULT ('1900-01-01'),
    [UserMod] nvarchar(50) NULL,
    [DataMod] datetime NULL,
    [StatoPrezzo] nvarchar(10) NOT NULL DEFAULT (''),
    [LockArticolo] nvarchar(10) NULL,
    [Categoria] int NOT NULL DEFAULT (0),
    [StatoPrezzoClient] nvarchar(10) NOT NULL DEFAULT ('')
)
GO
CREATE TABLE [dbo].[Movimento] (
    [IDMovimento] int NOT NULL PRIMARY KEY,
    [IDNegozio] nvarchar(10) NULL,
    [IDArticolo] nvarchar(50) NULL,
    [Quantita] int NULL,
    [Data] datetime NULL,
    [TipoMovimento] nvarchar(10) NULL,
    [CodiceDocumento] nvarchar(50) NULL,
    [TipoDocumento] nvarchar(50) NULL,
    [Prezzo] decimal(18,4) NULL,
    [Costo] decimal(18,4) NULL,
    [Stagione] nvarchar(5) NOT NULL DEFAULT (''),
    [Anno] nvarchar(5) NOT NULL DEFAULT (''),
    [rptPackingList] int NOT NULL DEFAULT (0),
    [rptCarico] int NOT NULL DEFAULT (0),
    [rptScarico] int NOT NULL DEFAULT (0),
    [rptDisponibilita] int NOT NULL DEFAULT (0),
    [rptDisponibilitaCostoImponibile] decimal(18,4) NOT NULL DEFAULT (0),
    [rptDisponibilitaCostoIvato] decimal(18,4) NOT NULL DEFAULT (0),
    [rptVenduto] int NOT NULL DEFAULT (0),
    [rptVendutoPrezzoIvato] decimal(18,4) NOT NULL DEFAULT (0),
    [rptVendutoPrezzoImponibile] decimal(18,4) NOT NULL DEFAULT (0),
    [rptVendutoCostoImponibile] decimal(18,4) NOT NULL DEFAULT (0),
    [rptVendutoCostoIvato] decimal(18,4) NOT NULL DEFAULT (0),
    [UserIns] nvarchar(50) NOT NULL DEFAULT (''),
    [DataIns] datetime NOT NULL DEFAULT ('1900-01-01'),
    [UserMod] nvarchar(50) NULL,
    [DataMod] datetime NULL,
    [FasciaPrezzo] int NOT NULL DEFAULT (0),
    [Categoria] int NULL,
    [Peso] decimal(18,4) NULL
)
GO
CREATE TABLE [dbo].[Giacenza] (
    [IDArticolo] nvarchar(50) NOT NULL,
    [IDNegozio] nvarchar(10) NOT NULL,
    [Ordinato] decimal(18,4) NOT NULL DEFAULT (0),
    [PackingList] decimal(18,4) NOT NULL DEFAULT (0),
    [CaricoBolleServer] decimal(18,4) NOT NULL DEFAULT (0),
    [ScaricoBolleServer] decimal(18,4) NOT NULL DEFAULT (0),
    [CaricoScontriniServer] decimal(18,4) NOT NULL DEFAULT (0),
    [ScaricoScontriniServer] decimal(18,4) NOT NULL DEFAULT (0),
    [CaricoBolleClient] decimal(18,4) NOT NULL DEFAULT (0),
    [ScaricoBolleClient] decimal(18,4) NOT NULL DEFAULT (0),
    [CaricoScontriniClient] decimal(18,4) NOT NULL DEFAULT (0),
    [ScaricoScontriniClient] decimal(18,4) NOT NULL DEFAULT (0),
    [CaricoRettifica] decimal(18,4) NOT NULL DEFAULT (0),
    [ScaricoRettifica] decimal(18,4) NOT NULL DEFAULT (0),
    [GiacenzaTotale] decimal(18,4) NOT NULL DEFAULT (0),
    [DataAggTotaleGiacenza] datetime NULL,
    [UserIns] nvarchar(50) NOT NULL DEFAULT (''),
    [DataIns] datetime NOT NULL DEFAULT ('1900-01-01'),
    [UserMod] nvarchar(50) NULL,
    [DataMod] datetime NULL,
    CONSTRAINT [PK_Giacenza] PRIMARY KEY CLUSTERED ([IDArticolo], [IDNegozio])
)
GO
CREATE TABLE [dbo].[MovimentiInventario] (
    [IDMovInv] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [IDNegozio] nvarchar(10) NOT NULL,
    [IDInventario] int NOT NULL,
    [DescInv] nvarchar(255) NOT NULL,
    [BarCode] nvarchar(50) NULL,
    [Codice] nvarchar(50) NULL,
    [TG] nvarchar(5) NULL,
    [CL] nvarchar(5) NULL,
    [Descrizione] nvarchar(100) NULL,
    [Prezzo] decimal(18,4) NULL,
    [Quantita] int NULL,
    [GiacenzaInData] int NULL,
    [SyncCS] nvarchar(10) NOT NULL,
    [StagioneAcq] nvarchar(50) NULL,
    [chkQtaOK] bit NOT NULL,
    [Anno] nvarchar(5) NULL,
    [Stagione] nvarchar(5) NULL,
    [IDArticolo] nvarchar(50) NOT NULL
)
GO
CREATE TABLE [dbo].[Desvar] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Chiave] nvarchar(50) NOT NULL,
    [Codice] nvarchar(50) NULL,
    [Descrizione] nvarchar(50) NULL,
    [Sequenza] int NOT NULL DEFAULT (0),
    [UserIns] nvarchar(50) NULL,
    [DataIns] datetime NULL,
    [UserMod] nvarchar(50) NULL,
    [DataMod] datetime NULL,
    [Lingue] nvarchar(50) NULL,
    [Note] nvarchar(255) NULL
)
GO
-- Documents whose rows are in Movimento: receipts, transfers between shops, stock
-- adjustments, packing lists, orders.
CREATE TABLE [dbo].[ScontrinoT] (
    [IDScontrinoTServer] int NOT NULL PRIMARY KEY,
    [IDNegozio] nvarchar(10) NOT NULL,
    [SyncCS] nvarchar(10) NOT NULL DEFAULT ('SERVER'),
    [Importo] decimal(18,4) NOT NULL DEFAULT (0),
    [Deduzione] decimal(18,4) NOT NULL DEFAULT (0)
)
GO
CREATE TABLE [dbo].[TrasferimentoT] (
    [IDTrasferimentoTServer] int NOT NULL PRIMARY KEY,
    [IDNegozio] nvarchar(10) NOT NULL,
    [IDNegozioDestinazione] nvarchar(10) NOT NULL DEFAULT (''),
    [SyncCS] nvarchar(10) NOT NULL DEFAULT ('SERVER'),
    [DataSpedizione] datetime NULL
)
GO
CREATE TABLE [dbo].[MOMAT] (
    [IDMOMAT] int NOT NULL PRIMARY KEY,
    [IDNegozio] nvarchar(10) NOT NULL
)
GO
CREATE TABLE [dbo].[PLT] (
    [IDPLT] int NOT NULL PRIMARY KEY,
    [IDNegozio] nvarchar(10) NOT NULL,
    [IDFornitore] nvarchar(50) NULL,
    [DescFornitore] nvarchar(150) NULL,
    [DataSpedizione] datetime NULL
)
GO
CREATE TABLE [dbo].[OrdineT] (
    [IDOrdineT] int NOT NULL PRIMARY KEY,
    [IDNegozio] nvarchar(10) NOT NULL
)
GO
CREATE TABLE [dbo].[OrdineD] (
    [IDOrdineT] int NOT NULL,
    [IDArticolo] nvarchar(50) NOT NULL,
    [Quantita] int NOT NULL DEFAULT (0)
)
GO
