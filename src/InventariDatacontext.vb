' Gives LINQ to SQL access to the Negozi_MultiStagione database through one DataContext subclass,
' exposing each mapped entity type as a queryable table property. Every constructor passes the
' same shared attribute-based mapping source to the base class unless the caller supplies another
' one. The parameterless constructor reads its connection string from the cnnDbNegozi application
' setting.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Global.System.Data.Linq.Mapping.DatabaseAttribute(Name:="Negozi_MultiStagione")> _
Public Class InventariDataContext
    Inherits Global.System.Data.Linq.DataContext
	
	''' <summary>
	''' Created once and shared by all instances, so the ColumnAttribute and TableAttribute metadata
	''' on the entity classes is read into a mapping model once rather than for every context.
	''' </summary>
	Private Shared mappingSource As Global.System.Data.Linq.Mapping.MappingSource = New Data.Linq.Mapping.AttributeMappingSource()
	
	Public Sub New()
		MyBase.New(My.MySettings.Default.cnnDbNegozi, mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As String)
		MyBase.New(connection, mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As System.Data.IDbConnection)
		MyBase.New(connection, mappingSource)
	End Sub
	
	''' <summary>
	''' This mappingSource parameter shadows the shared field, so a caller can substitute a
	''' different mapping for the same entity classes.
	''' </summary>
	Public Sub New(ByVal connection As String, ByVal mappingSource As Global.System.Data.Linq.Mapping.MappingSource)
		MyBase.New(connection, mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As System.Data.IDbConnection, ByVal mappingSource As Global.System.Data.Linq.Mapping.MappingSource)
		MyBase.New(connection, mappingSource)
	End Sub
	
	''' <summary>
	''' GetTable returns this context's table for the type. A query built on it runs only when
	''' enumerated, and the objects it returns are tracked by this context until SubmitChanges
	''' writes their changes back.
	''' </summary>
	Public ReadOnly Property DBNegozio() As Global.System.Data.Linq.Table(Of DBNegozio)
		Get
			Return Me.GetTable(Of DBNegozio)
		End Get
	End Property
	
	Public ReadOnly Property DBArticolo() As Global.System.Data.Linq.Table(Of DBArticolo)
		Get
			Return Me.GetTable(Of DBArticolo)
		End Get
	End Property
	
	Public ReadOnly Property DBMovimento() As Global.System.Data.Linq.Table(Of DBMovimento)
		Get
			Return Me.GetTable(Of DBMovimento)
		End Get
	End Property
	
	Public ReadOnly Property DBAppArt() As Global.System.Data.Linq.Table(Of DBAppArt)
		Get
			Return Me.GetTable(Of DBAppArt)
		End Get
	End Property
	
	Public ReadOnly Property DBGiacenza() As Global.System.Data.Linq.Table(Of DBGiacenza)
		Get
			Return Me.GetTable(Of DBGiacenza)
		End Get
	End Property
	
	Public ReadOnly Property DBAppGiacenza() As Global.System.Data.Linq.Table(Of DBAppGiacenza)
		Get
			Return Me.GetTable(Of DBAppGiacenza)
		End Get
	End Property
	
	Public ReadOnly Property DBMovimentiInventario() As Global.System.Data.Linq.Table(Of DBMovimentiInventario)
		Get
			Return Me.GetTable(Of DBMovimentiInventario)
		End Get
	End Property
	
	Public ReadOnly Property DBAppBarcode() As Global.System.Data.Linq.Table(Of DBAppBarcode)
		Get
			Return Me.GetTable(Of DBAppBarcode)
		End Get
	End Property

End Class
