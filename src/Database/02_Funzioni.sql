-- The export functions that exportXMLDataContext maps: for a shop (@negozio) and a period
-- (after @daData, NULL meaning from the start; up to @aData), each returns exactly its result
-- class's columns.
CREATE FUNCTION [dbo].[getSalesSyncBen] (@negozio nvarchar(10), @daData datetime, @aData datetime)
RETURNS @Vendite TABLE (IDNegozio nvarchar(10), Data nvarchar(10), Tipo varchar(9) NOT NULL, Stato varchar(10) NOT NULL,
    Tempo nvarchar(8), IDT int, Importo decimal(18,4) NOT NULL, DeduzioneT decimal(18,4) NOT NULL, IDD bigint,
    Articolo nvarchar(50) NOT NULL, Collezione nvarchar(4000), Taglia nvarchar(5) NOT NULL, Colore nvarchar(5) NOT NULL,
    Quantita int, Prezzo decimal(18,4), DeduzioneD decimal(19,4), Costo decimal(18,4) NOT NULL, TipoSku nvarchar(5),
    CodiceSku nvarchar(50) NOT NULL)
AS
BEGIN
    INSERT INTO @Vendite
    SELECT m.IDNegozio AS IDNegozio, CONVERT(nvarchar(10), m.Data, 120) AS Data,
        CASE m.TipoMovimento WHEN 'Scarico' THEN 'Vendita' ELSE 'Reso' END AS Tipo,
        CASE t.SyncCS WHEN 'CAN' THEN 'Annullato' ELSE 'Confermato' END AS Stato,
        CONVERT(nvarchar(8), m.Data, 108) AS Tempo, t.IDScontrinoTServer AS IDT, t.Importo AS Importo,
        t.Deduzione AS DeduzioneT, m.IDMovimento AS IDD, a.Articolo AS Articolo, a.Collezione AS Collezione,
        a.Taglia AS Taglia, a.Colore AS Colore, m.Quantita AS Quantita, m.Prezzo AS Prezzo,
        (a.Prezzo - m.Prezzo) * m.Quantita AS DeduzioneD, ISNULL(m.Costo, a.Costo) AS Costo,
        a.Tipologia AS TipoSku, a.IDArticolo AS CodiceSku
    FROM Movimento m
        INNER JOIN ScontrinoT t ON t.IDScontrinoTServer = m.CodiceDocumento AND t.IDNegozio = m.IDNegozio
        INNER JOIN Articolo a ON a.IDArticolo = m.IDArticolo
    WHERE m.IDNegozio = @negozio AND m.TipoDocumento = 'Scontrino'
        AND (@daData IS NULL OR m.Data > @daData) AND m.Data <= @aData
    RETURN
END
GO
CREATE FUNCTION [dbo].[getStockSyncBen] (@negozio nvarchar(10), @daData datetime, @aData datetime, @SoloQtaPositive int)
RETURNS @Giacenze TABLE (IDNEgozio nvarchar(10) NOT NULL, Articolo nvarchar(50) NOT NULL, Collezione nvarchar(4000),
    Taglia nvarchar(5) NOT NULL, Colore nvarchar(5) NOT NULL, Giacenza decimal(38,4), Costo decimal(18,4),
    data nvarchar(10), TipoSku nvarchar(5))
AS
BEGIN
    INSERT INTO @Giacenze
    SELECT g.IDNegozio AS IDNEgozio, a.Articolo AS Articolo, a.Collezione AS Collezione, a.Taglia AS Taglia,
        a.Colore AS Colore, SUM(g.GiacenzaTotale) AS Giacenza, a.Costo AS Costo,
        CONVERT(nvarchar(10), @aData, 120) AS data, a.Tipologia AS TipoSku
    FROM Giacenza g
        INNER JOIN Articolo a ON a.IDArticolo = g.IDArticolo
    WHERE g.IDNegozio = @negozio
    GROUP BY g.IDNegozio, a.Articolo, a.Collezione, a.Taglia, a.Colore, a.Costo, a.Tipologia
    HAVING ISNULL(@SoloQtaPositive, 0) = 0 OR SUM(g.GiacenzaTotale) > 0
    RETURN
END
GO
CREATE FUNCTION [dbo].[getStartUP] ()
RETURNS @StartUP TABLE (IDArticolo int NOT NULL, IDNegozio nvarchar(10) NOT NULL, Quantita decimal(38,4),
    Articolo nvarchar(50) NOT NULL, Collezione nvarchar(4000), Taglia nvarchar(5) NOT NULL, Colore nvarchar(5) NOT NULL,
    Costo decimal(18,4), Prezzo decimal(18,4), TipoSku nvarchar(5))
AS
BEGIN
    INSERT INTO @StartUP
    SELECT ROW_NUMBER() OVER (ORDER BY m.IDNegozio, a.IDArticolo) AS IDArticolo, m.IDNegozio AS IDNegozio,
        SUM(m.Quantita * m.Peso) AS Quantita, a.Articolo AS Articolo, a.Collezione AS Collezione,
        a.Taglia AS Taglia, a.Colore AS Colore, a.Costo AS Costo, a.Prezzo AS Prezzo, a.Tipologia AS TipoSku
    FROM Movimento m
        INNER JOIN Negozio n ON n.IDNegozio = m.IDNegozio
        INNER JOIN Articolo a ON a.IDArticolo = m.IDArticolo
    WHERE m.Data <= n.DataStartUP
    GROUP BY m.IDNegozio, a.IDArticolo, a.Articolo, a.Collezione, a.Taglia, a.Colore, a.Costo, a.Prezzo, a.Tipologia
    RETURN
END
GO
CREATE FUNCTION [dbo].[getMovSyncBen] (@negozio nvarchar(10), @daData datetime, @aData datetime)
RETURNS @Movimenti TABLE (IDNegozio nvarchar(10), IDArticolo nvarchar(50), Quantita int, Data datetime,
    TipoMovimento nvarchar(10), CodiceDocumento nvarchar(50), TipoDocumento nvarchar(50), Prezzo decimal(18,4),
    Costo decimal(18,4), Stagione nvarchar(5), Anno nvarchar(5), RigaDocumento nvarchar(50), Fornitore nvarchar(150),
    DataSpedizione datetime, DataIns datetime)
AS
BEGIN
    INSERT INTO @Movimenti
    SELECT m.IDNegozio AS IDNegozio, m.IDArticolo AS IDArticolo, m.Quantita AS Quantita, m.Data AS Data,
        m.TipoMovimento AS TipoMovimento, m.CodiceDocumento AS CodiceDocumento, m.TipoDocumento AS TipoDocumento,
        m.Prezzo AS Prezzo, m.Costo AS Costo, m.Stagione AS Stagione, m.Anno AS Anno,
        CONVERT(nvarchar(50), m.IDMovimento) AS RigaDocumento, ISNULL(p.DescFornitore, f.Descrizione) AS Fornitore,
        ISNULL(p.DataSpedizione, t.DataSpedizione) AS DataSpedizione, m.DataIns AS DataIns
    FROM Movimento m
        LEFT OUTER JOIN PLT p ON m.TipoDocumento = 'PackingList' AND p.IDPLT = m.CodiceDocumento
        LEFT OUTER JOIN TrasferimentoT t ON m.TipoDocumento = 'Bolla' AND t.IDTrasferimentoTServer = m.CodiceDocumento
        LEFT OUTER JOIN Negozio f ON f.IDNegozio = t.IDNegozio
    WHERE m.IDNegozio = @negozio AND (@daData IS NULL OR m.Data > @daData) AND m.Data <= @aData
    RETURN
END
GO
CREATE FUNCTION [dbo].[getMovExtSyncBen] (@negozio nvarchar(10), @daData datetime, @aData datetime)
RETURNS @Movimenti TABLE (IDNegozio nvarchar(10), Data nvarchar(10), TipoDocumento varchar(9) NOT NULL,
    StatoDocumento varchar(7) NOT NULL, IDFornitore nvarchar(50), DescFornitore nvarchar(150), TipoFornitore varchar(1) NOT NULL,
    Articolo nvarchar(50) NOT NULL, Collezione nvarchar(4000), Taglia nvarchar(5) NOT NULL, Colore nvarchar(5) NOT NULL,
    Quantita int, Prezzo decimal(38,6), Costo decimal(38,6), DataSpedizione nvarchar(10), IDTServer nvarchar(18),
    TipoSku nvarchar(5))
AS
BEGIN
    INSERT INTO @Movimenti
    SELECT m.IDNegozio AS IDNegozio, CONVERT(nvarchar(10), m.Data, 120) AS Data,
        CASE m.TipoMovimento WHEN 'Carico' THEN 'Carico' ELSE 'Scarico' END AS TipoDocumento,
        'Chiuso' AS StatoDocumento, p.IDFornitore AS IDFornitore, p.DescFornitore AS DescFornitore,
        'E' AS TipoFornitore, a.Articolo AS Articolo, a.Collezione AS Collezione, a.Taglia AS Taglia,
        a.Colore AS Colore, m.Quantita AS Quantita, m.Prezzo AS Prezzo, m.Costo AS Costo,
        CONVERT(nvarchar(10), ISNULL(p.DataSpedizione, m.Data), 120) AS DataSpedizione,
        CONVERT(nvarchar(18), p.IDPLT) AS IDTServer, a.Tipologia AS TipoSku
    FROM Movimento m
        INNER JOIN PLT p ON p.IDPLT = m.CodiceDocumento AND p.IDNegozio = m.IDNegozio
        INNER JOIN Articolo a ON a.IDArticolo = m.IDArticolo
    WHERE m.IDNegozio = @negozio AND m.TipoDocumento = 'PackingList'
        AND (@daData IS NULL OR m.Data > @daData) AND m.Data <= @aData
    RETURN
END
GO
CREATE FUNCTION [dbo].[getMovIntSyncBen] (@negozio nvarchar(10), @daData datetime, @aData datetime)
RETURNS @Movimenti TABLE (IDNegozio nvarchar(10), Data nvarchar(10), TipoDocumento varchar(9) NOT NULL,
    StatoDocumento varchar(7) NOT NULL, TipoFornitore varchar(1) NOT NULL, IDFornitore nvarchar(6), DescFornitore nvarchar(30),
    BenIDFornitore nvarchar(6), Articolo nvarchar(50) NOT NULL, Collezione nvarchar(4000), Taglia nvarchar(5) NOT NULL,
    Colore nvarchar(5) NOT NULL, Quantita int, Prezzo decimal(38,6), Costo decimal(38,6), DataSpedizione nvarchar(10),
    IDTServer nvarchar(18), Tiposku nvarchar(5))
AS
BEGIN
    INSERT INTO @Movimenti
    SELECT m.IDNegozio AS IDNegozio, CONVERT(nvarchar(10), m.Data, 120) AS Data,
        CASE m.TipoMovimento WHEN 'Carico' THEN 'Carico' ELSE 'Scarico' END AS TipoDocumento,
        CASE t.SyncCS WHEN 'SERVER' THEN 'Chiuso' ELSE 'Aperto' END AS StatoDocumento, 'I' AS TipoFornitore,
        CONVERT(nvarchar(6), f.IDNegozio) AS IDFornitore, CONVERT(nvarchar(30), f.Descrizione) AS DescFornitore,
        CONVERT(nvarchar(6), f.IDNegozio) AS BenIDFornitore, a.Articolo AS Articolo, a.Collezione AS Collezione,
        a.Taglia AS Taglia, a.Colore AS Colore, m.Quantita AS Quantita, m.Prezzo AS Prezzo, m.Costo AS Costo,
        CONVERT(nvarchar(10), ISNULL(t.DataSpedizione, m.Data), 120) AS DataSpedizione,
        CONVERT(nvarchar(18), t.IDTrasferimentoTServer) AS IDTServer, a.Tipologia AS Tiposku
    FROM Movimento m
        INNER JOIN TrasferimentoT t ON t.IDTrasferimentoTServer = m.CodiceDocumento
        INNER JOIN Negozio f ON f.IDNegozio = CASE WHEN t.IDNegozio = m.IDNegozio THEN t.IDNegozioDestinazione ELSE t.IDNegozio END
        INNER JOIN Articolo a ON a.IDArticolo = m.IDArticolo
    WHERE m.IDNegozio = @negozio AND m.TipoDocumento = 'Bolla'
        AND (@daData IS NULL OR m.Data > @daData) AND m.Data <= @aData
    RETURN
END
GO
CREATE FUNCTION [dbo].[getPreStartUPSyncBen] (@negozio nvarchar(10), @daData datetime, @aData datetime)
RETURNS @Movimenti TABLE (IDTServer int NOT NULL, IDNegozio nvarchar(10), IDArticolo nvarchar(50), Quantita int,
    Data datetime, CodiceDocumento nvarchar(50), Prezzo decimal(38,6), Costo decimal(38,6), Stagione nvarchar(5),
    Anno nvarchar(5), DataSpedizione datetime, idFornitore nvarchar(10), DescFornitore nvarchar(50),
    TipoFornitore nvarchar(50), Articolo nvarchar(50) NOT NULL, Collezione nvarchar(4000), Taglia nvarchar(5) NOT NULL,
    Colore nvarchar(5) NOT NULL, TipoSku nvarchar(5))
AS
BEGIN
    INSERT INTO @Movimenti
    SELECT m.IDMovimento AS IDTServer, m.IDNegozio AS IDNegozio, m.IDArticolo AS IDArticolo, m.Quantita AS Quantita,
        m.Data AS Data, m.CodiceDocumento AS CodiceDocumento, m.Prezzo AS Prezzo, m.Costo AS Costo,
        m.Stagione AS Stagione, m.Anno AS Anno, ISNULL(p.DataSpedizione, m.Data) AS DataSpedizione,
        p.IDFornitore AS idFornitore, p.DescFornitore AS DescFornitore, m.TipoDocumento AS TipoFornitore,
        a.Articolo AS Articolo, a.Collezione AS Collezione, a.Taglia AS Taglia, a.Colore AS Colore,
        a.Tipologia AS TipoSku
    FROM Movimento m
        INNER JOIN Negozio n ON n.IDNegozio = m.IDNegozio
        INNER JOIN Articolo a ON a.IDArticolo = m.IDArticolo
        LEFT OUTER JOIN PLT p ON m.TipoDocumento = 'PackingList' AND p.IDPLT = m.CodiceDocumento
    WHERE m.IDNegozio = @negozio AND m.Data <= n.DataStartUP
        AND (@daData IS NULL OR m.Data > @daData) AND m.Data <= @aData
    RETURN
END
GO
