''' <summary>
''' Holds one row of a LINQ to SQL result set, with each property filled through the private field
''' named as Storage in its ColumnAttribute. Setters assign only when the value differs and raise no
''' events, and no member is a primary key, so these rows are not change-tracked. Giacenza is a
''' Nullable Decimal(38,4) and Costo a Nullable Decimal(18,4), so either can come back as Nothing.
''' The data property is a string of up to ten characters rather than a Date, and IDNEgozio,
''' Articolo, Taglia and Colore are the NOT NULL columns.
''' </summary>
Public Class getStockSyncBenResult
    
    Private _IDNEgozio As String
    
    Private _Articolo As String
    
    Private _Collezione As String
    
    Private _Taglia As String
    
    Private _Colore As String
    
    Private _Giacenza As Nullable(Of Decimal)
    
    Private _Costo As Nullable(Of Decimal)
    
    Private _data As String
    
    Private _TipoSku As String

    Public Sub New()
        MyBase.New
    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDNEgozio", DbType:="NVarChar(10) NOT NULL", CanBeNull:=false)>  _
    Public Property IDNEgozio() As String
        Get
            Return Me._IDNEgozio
        End Get
        Set
            If (String.Equals(Me._IDNEgozio, value) = false) Then
                Me._IDNEgozio = value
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Giacenza", DbType:="Decimal(38,4)")>  _
    Public Property Giacenza() As Nullable(Of Decimal)
        Get
            Return Me._Giacenza
        End Get
        Set
            If (Me._Giacenza.Equals(value) = false) Then
                Me._Giacenza = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Costo", DbType:="Decimal(18,4)")>  _
    Public Property Costo() As Nullable(Of Decimal)
        Get
            Return Me._Costo
        End Get
        Set
            If (Me._Costo.Equals(value) = false) Then
                Me._Costo = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_data", DbType:="NVarChar(10)")>  _
    Public Property data() As String
        Get
            Return Me._data
        End Get
        Set
            If (String.Equals(Me._data, value) = false) Then
                Me._data = value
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
