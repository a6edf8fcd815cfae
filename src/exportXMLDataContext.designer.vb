<System.Data.Linq.Mapping.DatabaseAttribute(Name:="NegoziCS_VelsaNia")>  _
Public Class exportXMLDataContext
	Inherits System.Data.Linq.DataContext
	
	Private Shared mappingSource As System.Data.Linq.Mapping.MappingSource = New System.Data.Linq.Mapping.AttributeMappingSource
	
	Public Sub New()
		MyBase.New(My.MySettings.Default.cnnDbNegozi, mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As String)
		MyBase.New(connection, mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As System.Data.IDbConnection)
		MyBase.New(connection, mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As String, ByVal mappingSource As System.Data.Linq.Mapping.MappingSource)
		MyBase.New(connection, mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As System.Data.IDbConnection, ByVal mappingSource As System.Data.Linq.Mapping.MappingSource)
		MyBase.New(connection, mappingSource)
	End Sub
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.getMovExtSyncBen",IsComposable:=true)>  _
	Public Function getMovExtSyncBen(<System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(10)")> ByVal negozio As String, <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal daData As System.Nullable(Of Date), <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal aData As System.Nullable(Of Date)) As System.Linq.IQueryable(Of getMovExtSyncBenResult)
		Return Me.CreateMethodCallQuery(Of getMovExtSyncBenResult)(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), negozio, daData, aData)
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.getMovIntSyncBen",IsComposable:=true)>  _
	Public Function getMovIntSyncBen(<System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(10)")> ByVal negozio As String, <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal daData As System.Nullable(Of Date), <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal aData As System.Nullable(Of Date)) As System.Linq.IQueryable(Of getMovIntSyncBenResult)
		Return Me.CreateMethodCallQuery(Of getMovIntSyncBenResult)(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), negozio, daData, aData)
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.getMovSyncBen",IsComposable:=true)>  _
	Public Function getMovSyncBen(<System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(10)")> ByVal negozio As String, <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal daData As System.Nullable(Of Date), <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal adata As System.Nullable(Of Date)) As System.Linq.IQueryable(Of getMovSyncBenResult)
		Return Me.CreateMethodCallQuery(Of getMovSyncBenResult)(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), negozio, daData, adata)
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.getPreStartUPSyncBen",IsComposable:=true)>  _
	Public Function getPreStartUPSyncBen(<System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(10)")> ByVal negozio As String, <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal daData As System.Nullable(Of Date), <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal aData As System.Nullable(Of Date)) As System.Linq.IQueryable(Of getPreStartUPSyncBenResult)
		Return Me.CreateMethodCallQuery(Of getPreStartUPSyncBenResult)(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), negozio, daData, aData)
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.getSalesSyncBen",IsComposable:=true)>  _
	Public Function getSalesSyncBen(<System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(10)")> ByVal negozio As String, <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal daData As System.Nullable(Of Date), <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal aData As System.Nullable(Of Date)) As System.Linq.IQueryable(Of getSalesSyncBenResult)
		Return Me.CreateMethodCallQuery(Of getSalesSyncBenResult)(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), negozio, daData, aData)
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.getStartUP",IsComposable:=true)>  _
	Public Function getStartUP() As System.Linq.IQueryable(Of getStartUPResult)
		Return Me.CreateMethodCallQuery(Of getStartUPResult)(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.getStockSyncBen",IsComposable:=true)>  _
	Public Function getStockSyncBen(<System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(10)")> ByVal negozio As String, <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal daData As System.Nullable(Of Date), <System.Data.Linq.Mapping.ParameterAttribute(DbType:="DateTime")> ByVal aData As System.Nullable(Of Date), <System.Data.Linq.Mapping.ParameterAttribute(Name:="SoloQtaPositive", DbType:="Int")> ByVal soloQtaPositive As System.Nullable(Of Integer)) As System.Linq.IQueryable(Of getStockSyncBenResult)
		Return Me.CreateMethodCallQuery(Of getStockSyncBenResult)(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), negozio, daData, aData, soloQtaPositive)
	End Function
End Class

Public Class getMovExtSyncBenResult
	
	Private _IDNegozio As String
	
	Private _Data As String
	
	Private _TipoDocumento As String
	
	Private _StatoDocumento As String
	
	Private _IDFornitore As String
	
	Private _DescFornitore As String
	
	Private _TipoFornitore As Char
	
	Private _Articolo As String
	
	Private _Collezione As String
	
	Private _Taglia As String
	
	Private _Colore As String
	
	Private _Quantita As System.Nullable(Of Integer)
	
	Private _Prezzo As System.Nullable(Of Decimal)
	
	Private _Costo As System.Nullable(Of Decimal)
	
	Private _DataSpedizione As String
	
	Private _IDTServer As String
	
	Private _TipoSku As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDNegozio", DbType:="NVarChar(10)")>  _
	Public Property IDNegozio() As String
		Get
			Return Me._IDNegozio
		End Get
		Set
			If (String.Equals(Me._IDNegozio, value) = false) Then
				Me._IDNegozio = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Data", DbType:="NVarChar(10)")>  _
	Public Property Data() As String
		Get
			Return Me._Data
		End Get
		Set
			If (String.Equals(Me._Data, value) = false) Then
				Me._Data = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TipoDocumento", DbType:="VarChar(9) NOT NULL", CanBeNull:=false)>  _
	Public Property TipoDocumento() As String
		Get
			Return Me._TipoDocumento
		End Get
		Set
			If (String.Equals(Me._TipoDocumento, value) = false) Then
				Me._TipoDocumento = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatoDocumento", DbType:="VarChar(7) NOT NULL", CanBeNull:=false)>  _
	Public Property StatoDocumento() As String
		Get
			Return Me._StatoDocumento
		End Get
		Set
			If (String.Equals(Me._StatoDocumento, value) = false) Then
				Me._StatoDocumento = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDFornitore", DbType:="NVarChar(50)")>  _
	Public Property IDFornitore() As String
		Get
			Return Me._IDFornitore
		End Get
		Set
			If (String.Equals(Me._IDFornitore, value) = false) Then
				Me._IDFornitore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DescFornitore", DbType:="NVarChar(150)")>  _
	Public Property DescFornitore() As String
		Get
			Return Me._DescFornitore
		End Get
		Set
			If (String.Equals(Me._DescFornitore, value) = false) Then
				Me._DescFornitore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TipoFornitore", DbType:="VarChar(1) NOT NULL")>  _
	Public Property TipoFornitore() As Char
		Get
			Return Me._TipoFornitore
		End Get
		Set
			If ((Me._TipoFornitore = value)  _
						= false) Then
				Me._TipoFornitore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Articolo", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property Articolo() As String
		Get
			Return Me._Articolo
		End Get
		Set
			If (String.Equals(Me._Articolo, value) = false) Then
				Me._Articolo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Collezione", DbType:="NVarChar(4000)")>  _
	Public Property Collezione() As String
		Get
			Return Me._Collezione
		End Get
		Set
			If (String.Equals(Me._Collezione, value) = false) Then
				Me._Collezione = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Taglia", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Taglia() As String
		Get
			Return Me._Taglia
		End Get
		Set
			If (String.Equals(Me._Taglia, value) = false) Then
				Me._Taglia = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Colore", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Colore() As String
		Get
			Return Me._Colore
		End Get
		Set
			If (String.Equals(Me._Colore, value) = false) Then
				Me._Colore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Quantita", DbType:="Int")>  _
	Public Property Quantita() As System.Nullable(Of Integer)
		Get
			Return Me._Quantita
		End Get
		Set
			If (Me._Quantita.Equals(value) = false) Then
				Me._Quantita = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo", DbType:="Decimal(38,6)")>  _
	Public Property Prezzo() As System.Nullable(Of Decimal)
		Get
			Return Me._Prezzo
		End Get
		Set
			If (Me._Prezzo.Equals(value) = false) Then
				Me._Prezzo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Costo", DbType:="Decimal(38,6)")>  _
	Public Property Costo() As System.Nullable(Of Decimal)
		Get
			Return Me._Costo
		End Get
		Set
			If (Me._Costo.Equals(value) = false) Then
				Me._Costo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DataSpedizione", DbType:="NVarChar(10)")>  _
	Public Property DataSpedizione() As String
		Get
			Return Me._DataSpedizione
		End Get
		Set
			If (String.Equals(Me._DataSpedizione, value) = false) Then
				Me._DataSpedizione = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDTServer", DbType:="NVarChar(18)")>  _
	Public Property IDTServer() As String
		Get
			Return Me._IDTServer
		End Get
		Set
			If (String.Equals(Me._IDTServer, value) = false) Then
				Me._IDTServer = value
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TipoSku", DbType:="NVarChar(5)")>  _
	Public Property TipoSku() As String
		Get
			Return Me._TipoSku
		End Get
		Set
			If (String.Equals(Me._TipoSku, value) = false) Then
				Me._TipoSku = value
			End If
		End Set
	End Property
End Class

Public Class getMovIntSyncBenResult
	
	Private _IDNegozio As String
	
	Private _Data As String
	
	Private _TipoDocumento As String
	
	Private _StatoDocumento As String
	
	Private _TipoFornitore As Char

	Private _IDFornitore As String

	Private _DescFornitore As String

	Private _BenIDFornitore As String
	
	Private _Articolo As String
	
	Private _Collezione As String
	
	Private _Taglia As String
	
	Private _Colore As String
	
	Private _Quantita As System.Nullable(Of Integer)
	
	Private _Prezzo As System.Nullable(Of Decimal)
	
	Private _Costo As System.Nullable(Of Decimal)
	
	Private _DataSpedizione As String
	
	Private _IDTServer As String

	Private _Tiposku As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDNegozio", DbType:="NVarChar(10)")>  _
	Public Property IDNegozio() As String
		Get
			Return Me._IDNegozio
		End Get
		Set
			If (String.Equals(Me._IDNegozio, value) = false) Then
				Me._IDNegozio = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Data", DbType:="NVarChar(10)")>  _
	Public Property Data() As String
		Get
			Return Me._Data
		End Get
		Set
			If (String.Equals(Me._Data, value) = false) Then
				Me._Data = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TipoDocumento", DbType:="VarChar(9) NOT NULL", CanBeNull:=false)>  _
	Public Property TipoDocumento() As String
		Get
			Return Me._TipoDocumento
		End Get
		Set
			If (String.Equals(Me._TipoDocumento, value) = false) Then
				Me._TipoDocumento = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatoDocumento", DbType:="VarChar(7) NOT NULL", CanBeNull:=false)>  _
	Public Property StatoDocumento() As String
		Get
			Return Me._StatoDocumento
		End Get
		Set
			If (String.Equals(Me._StatoDocumento, value) = false) Then
				Me._StatoDocumento = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TipoFornitore", DbType:="VarChar(1) NOT NULL")>  _
	Public Property TipoFornitore() As Char
		Get
			Return Me._TipoFornitore
		End Get
		Set
			If ((Me._TipoFornitore = value) = False) Then
				Me._TipoFornitore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDFornitore", DbType:="NVarChar(6)")>  _
	Public Property IDFornitore() As String
		Get
			Return Me._IDFornitore
		End Get
		Set
			If (String.Equals(Me._IDFornitore, value) = false) Then
				Me._IDFornitore = value
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DescFornitore", DbType:="NVarChar(30)")>  _
	Public Property DescFornitore() As String
		Get
			Return Me._DescFornitore
		End Get
		Set
			If (String.Equals(Me._DescFornitore, value) = false) Then
				Me._DescFornitore = value
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BenIDFornitore", DbType:="NVarChar(6)")>  _
	Public Property BenIDFornitore() As String
		Get
			Return Me._BenIDFornitore
		End Get
		Set
			If (String.Equals(Me._BenIDFornitore, value) = False) Then
				Me._BenIDFornitore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Articolo", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property Articolo() As String
		Get
			Return Me._Articolo
		End Get
		Set
			If (String.Equals(Me._Articolo, value) = false) Then
				Me._Articolo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Collezione", DbType:="NVarChar(4000)")>  _
	Public Property Collezione() As String
		Get
			Return Me._Collezione
		End Get
		Set
			If (String.Equals(Me._Collezione, value) = false) Then
				Me._Collezione = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Taglia", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Taglia() As String
		Get
			Return Me._Taglia
		End Get
		Set
			If (String.Equals(Me._Taglia, value) = false) Then
				Me._Taglia = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Colore", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Colore() As String
		Get
			Return Me._Colore
		End Get
		Set
			If (String.Equals(Me._Colore, value) = false) Then
				Me._Colore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Quantita", DbType:="Int")>  _
	Public Property Quantita() As System.Nullable(Of Integer)
		Get
			Return Me._Quantita
		End Get
		Set
			If (Me._Quantita.Equals(value) = false) Then
				Me._Quantita = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo", DbType:="Decimal(38,6)")>  _
	Public Property Prezzo() As System.Nullable(Of Decimal)
		Get
			Return Me._Prezzo
		End Get
		Set
			If (Me._Prezzo.Equals(value) = false) Then
				Me._Prezzo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Costo", DbType:="Decimal(38,6)")>  _
	Public Property Costo() As System.Nullable(Of Decimal)
		Get
			Return Me._Costo
		End Get
		Set
			If (Me._Costo.Equals(value) = false) Then
				Me._Costo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DataSpedizione", DbType:="NVarChar(10)")>  _
	Public Property DataSpedizione() As String
		Get
			Return Me._DataSpedizione
		End Get
		Set
			If (String.Equals(Me._DataSpedizione, value) = false) Then
				Me._DataSpedizione = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDTServer", DbType:="NVarChar(18)")>  _
	Public Property IDTServer() As String
		Get
			Return Me._IDTServer
		End Get
		Set
			If (Me._IDTServer <> value) Then
				Me._IDTServer = value
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Tiposku", DbType:="NVarChar(5)")>  _
	Public Property Tiposku() As String
		Get
			Return Me._Tiposku
		End Get
		Set
			If (String.Equals(Me._Tiposku, value) = false) Then
				Me._Tiposku = value
			End If
		End Set
	End Property
End Class

Public Class getMovSyncBenResult
	
	Private _IDNegozio As String
	
	Private _IDArticolo As String
	
	Private _Quantita As System.Nullable(Of Integer)
	
	Private _Data As System.Nullable(Of Date)
	
	Private _TipoMovimento As String
	
	Private _CodiceDocumento As String
	
	Private _TipoDocumento As String
	
	Private _Prezzo As System.Nullable(Of Decimal)
	
	Private _Costo As System.Nullable(Of Decimal)
	
	Private _Stagione As String
	
	Private _Anno As String
	
	Private _RigaDocumento As String
	
	Private _Fornitore As String
	
	Private _DataSpedizione As System.Nullable(Of Date)
	
	Private _DataIns As System.Nullable(Of Date)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDNegozio", DbType:="NVarChar(10)")>  _
	Public Property IDNegozio() As String
		Get
			Return Me._IDNegozio
		End Get
		Set
			If (String.Equals(Me._IDNegozio, value) = false) Then
				Me._IDNegozio = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDArticolo", DbType:="NVarChar(50)")>  _
	Public Property IDArticolo() As String
		Get
			Return Me._IDArticolo
		End Get
		Set
			If (String.Equals(Me._IDArticolo, value) = false) Then
				Me._IDArticolo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Quantita", DbType:="Int")>  _
	Public Property Quantita() As System.Nullable(Of Integer)
		Get
			Return Me._Quantita
		End Get
		Set
			If (Me._Quantita.Equals(value) = false) Then
				Me._Quantita = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Data", DbType:="DateTime")>  _
	Public Property Data() As System.Nullable(Of Date)
		Get
			Return Me._Data
		End Get
		Set
			If (Me._Data.Equals(value) = false) Then
				Me._Data = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TipoMovimento", DbType:="NVarChar(10)")>  _
	Public Property TipoMovimento() As String
		Get
			Return Me._TipoMovimento
		End Get
		Set
			If (String.Equals(Me._TipoMovimento, value) = false) Then
				Me._TipoMovimento = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CodiceDocumento", DbType:="NVarChar(50)")>  _
	Public Property CodiceDocumento() As String
		Get
			Return Me._CodiceDocumento
		End Get
		Set
			If (String.Equals(Me._CodiceDocumento, value) = false) Then
				Me._CodiceDocumento = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TipoDocumento", DbType:="NVarChar(50)")>  _
	Public Property TipoDocumento() As String
		Get
			Return Me._TipoDocumento
		End Get
		Set
			If (String.Equals(Me._TipoDocumento, value) = false) Then
				Me._TipoDocumento = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo", DbType:="Decimal(18,4)")>  _
	Public Property Prezzo() As System.Nullable(Of Decimal)
		Get
			Return Me._Prezzo
		End Get
		Set
			If (Me._Prezzo.Equals(value) = false) Then
				Me._Prezzo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Costo", DbType:="Decimal(18,4)")>  _
	Public Property Costo() As System.Nullable(Of Decimal)
		Get
			Return Me._Costo
		End Get
		Set
			If (Me._Costo.Equals(value) = false) Then
				Me._Costo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Stagione", DbType:="NVarChar(5)")>  _
	Public Property Stagione() As String
		Get
			Return Me._Stagione
		End Get
		Set
			If (String.Equals(Me._Stagione, value) = false) Then
				Me._Stagione = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Anno", DbType:="NVarChar(5)")>  _
	Public Property Anno() As String
		Get
			Return Me._Anno
		End Get
		Set
			If (String.Equals(Me._Anno, value) = false) Then
				Me._Anno = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RigaDocumento", DbType:="NVarChar(50)")>  _
	Public Property RigaDocumento() As String
		Get
			Return Me._RigaDocumento
		End Get
		Set
			If (String.Equals(Me._RigaDocumento, value) = false) Then
				Me._RigaDocumento = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Fornitore", DbType:="NVarChar(150)")>  _
	Public Property Fornitore() As String
		Get
			Return Me._Fornitore
		End Get
		Set
			If (String.Equals(Me._Fornitore, value) = false) Then
				Me._Fornitore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DataSpedizione", DbType:="DateTime")>  _
	Public Property DataSpedizione() As System.Nullable(Of Date)
		Get
			Return Me._DataSpedizione
		End Get
		Set
			If (Me._DataSpedizione.Equals(value) = false) Then
				Me._DataSpedizione = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DataIns", DbType:="DateTime")>  _
	Public Property DataIns() As System.Nullable(Of Date)
		Get
			Return Me._DataIns
		End Get
		Set
			If (Me._DataIns.Equals(value) = false) Then
				Me._DataIns = value
			End If
		End Set
	End Property
End Class

Public Class getPreStartUPSyncBenResult
	
	Private _IDTServer As Integer
	
	Private _IDNegozio As String
	
	Private _IDArticolo As String
	
	Private _Quantita As System.Nullable(Of Integer)
	
	Private _Data As System.Nullable(Of Date)
	
	Private _CodiceDocumento As String
	
	Private _Prezzo As System.Nullable(Of Decimal)
	
	Private _Costo As System.Nullable(Of Decimal)
	
	Private _Stagione As String
	
	Private _Anno As String
	
	Private _DataSpedizione As System.Nullable(Of Date)
	
	Private _idFornitore As String
	
	Private _DescFornitore As String
	
	Private _TipoFornitore As String

	Private _Articolo As String
	
	Private _Collezione As String
	
	Private _Taglia As String
	
	Private _Colore As String
	
	Private _TipoSku As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDTServer", DbType:="Int NOT NULL")>  _
	Public Property IDTServer() As Integer
		Get
			Return Me._IDTServer
		End Get
		Set
			If ((Me._IDTServer = value)  _
						= false) Then
				Me._IDTServer = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDNegozio", DbType:="NVarChar(10)")>  _
	Public Property IDNegozio() As String
		Get
			Return Me._IDNegozio
		End Get
		Set
			If (String.Equals(Me._IDNegozio, value) = false) Then
				Me._IDNegozio = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDArticolo", DbType:="NVarChar(50)")>  _
	Public Property IDArticolo() As String
		Get
			Return Me._IDArticolo
		End Get
		Set
			If (String.Equals(Me._IDArticolo, value) = false) Then
				Me._IDArticolo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Quantita", DbType:="Int")>  _
	Public Property Quantita() As System.Nullable(Of Integer)
		Get
			Return Me._Quantita
		End Get
		Set
			If (Me._Quantita.Equals(value) = false) Then
				Me._Quantita = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Data", DbType:="DateTime")>  _
	Public Property Data() As System.Nullable(Of Date)
		Get
			Return Me._Data
		End Get
		Set
			If (Me._Data.Equals(value) = false) Then
				Me._Data = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CodiceDocumento", DbType:="NVarChar(50)")>  _
	Public Property CodiceDocumento() As String
		Get
			Return Me._CodiceDocumento
		End Get
		Set
			If (String.Equals(Me._CodiceDocumento, value) = false) Then
				Me._CodiceDocumento = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo", DbType:="Decimal(38,6)")>  _
	Public Property Prezzo() As System.Nullable(Of Decimal)
		Get
			Return Me._Prezzo
		End Get
		Set
			If (Me._Prezzo.Equals(value) = false) Then
				Me._Prezzo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Costo", DbType:="Decimal(38,6)")>  _
	Public Property Costo() As System.Nullable(Of Decimal)
		Get
			Return Me._Costo
		End Get
		Set
			If (Me._Costo.Equals(value) = false) Then
				Me._Costo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Stagione", DbType:="NVarChar(5)")>  _
	Public Property Stagione() As String
		Get
			Return Me._Stagione
		End Get
		Set
			If (String.Equals(Me._Stagione, value) = false) Then
				Me._Stagione = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Anno", DbType:="NVarChar(5)")>  _
	Public Property Anno() As String
		Get
			Return Me._Anno
		End Get
		Set
			If (String.Equals(Me._Anno, value) = false) Then
				Me._Anno = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DataSpedizione", DbType:="DateTime")>  _
	Public Property DataSpedizione() As System.Nullable(Of Date)
		Get
			Return Me._DataSpedizione
		End Get
		Set
			If (Me._DataSpedizione.Equals(value) = false) Then
				Me._DataSpedizione = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idFornitore", DbType:="NVarChar(10)")>  _
	Public Property idFornitore() As String
		Get
			Return Me._idFornitore
		End Get
		Set
			If (String.Equals(Me._idFornitore, value) = false) Then
				Me._idFornitore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DescFornitore", DbType:="NVarChar(50)")>  _
	Public Property DescFornitore() As String
		Get
			Return Me._DescFornitore
		End Get
		Set
			If (Me._DescFornitore <> value) Then
				Me._DescFornitore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TipoFornitore", DbType:="NVarChar(50)")>  _
	Public Property TipoFornitore() As String
		Get
			Return Me._TipoFornitore
		End Get
		Set
			If (Me._TipoFornitore <> value) Then
				Me._TipoFornitore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Articolo", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property Articolo() As String
		Get
			Return Me._Articolo
		End Get
		Set
			If (String.Equals(Me._Articolo, value) = false) Then
				Me._Articolo = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Collezione", DbType:="NVarChar(4000)")>  _
	Public Property Collezione() As String
		Get
			Return Me._Collezione
		End Get
		Set
			If (String.Equals(Me._Collezione, value) = false) Then
				Me._Collezione = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Taglia", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Taglia() As String
		Get
			Return Me._Taglia
		End Get
		Set
			If (String.Equals(Me._Taglia, value) = false) Then
				Me._Taglia = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Colore", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Colore() As String
		Get
			Return Me._Colore
		End Get
		Set
			If (String.Equals(Me._Colore, value) = false) Then
				Me._Colore = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TipoSku", DbType:="NVarChar(5)")>  _
	Public Property TipoSku() As String
		Get
			Return Me._TipoSku
		End Get
		Set
			If (String.Equals(Me._TipoSku, value) = false) Then
				Me._TipoSku = value
			End If
		End Set
	End Property
End Class
