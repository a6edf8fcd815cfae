''' <summary>
''' Holds one row of a LINQ to SQL result set with IDArticolo, IDNegozio, a quantity, the text
''' attributes Articolo, Collezione, Taglia, Colore and TipoSku, plus Costo and Prezzo. Each
''' ColumnAttribute names its private Storage field, so rows are filled through the fields, and the
''' setters only assign when the value differs, raising no change events. Quantita is a Nullable
''' Decimal(38,4) rather than an Integer, so fractional or missing quantities come through as they
''' are, and Costo and Prezzo are also Nullable. No member is a primary key, so a context tracks no
''' identity for these rows.
''' </summary>
Public Class getStartUPResult

    Private _IDArticolo As Integer

    Private _IDNegozio As String

    Private _Quantita As Nullable(Of Decimal)

    Private _Articolo As String

    Private _Collezione As String

    Private _Taglia As String

    Private _Colore As String

    Private _Costo As Nullable(Of Decimal)

    Private _Prezzo As Nullable(Of Decimal)

    Private _TipoSku As String

    Public Sub New()
        MyBase.New()
    End Sub
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDArticolo", DbType:="Int NOT NULL")> _
    Public Property IDArticolo() As Integer
        Get
            Return Me._IDArticolo
        End Get
        Set(ByVal value As Integer)
            If ((Me._IDArticolo = value) = False) Then
                Me._IDArticolo = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDNegozio", DbType:="NVarChar(10) NOT NULL", CanBeNull:=False)> _
    Public Property IDNegozio() As String
        Get
            Return Me._IDNegozio
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._IDNegozio, value) = False) Then
                Me._IDNegozio = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Quantita", DbType:="Decimal(38,4)")> _
    Public Property Quantita() As Nullable(Of Decimal)
        Get
            Return Me._Quantita
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._Quantita.Equals(value) = False) Then
                Me._Quantita = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Articolo", DbType:="NVarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property Articolo() As String
        Get
            Return Me._Articolo
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Articolo, value) = False) Then
                Me._Articolo = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Collezione", DbType:="NVarChar(4000)")> _
    Public Property Collezione() As String
        Get
            Return Me._Collezione
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Collezione, value) = False) Then
                Me._Collezione = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Taglia", DbType:="NVarChar(5) NOT NULL", CanBeNull:=False)> _
    Public Property Taglia() As String
        Get
            Return Me._Taglia
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Taglia, value) = False) Then
                Me._Taglia = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Colore", DbType:="NVarChar(5) NOT NULL", CanBeNull:=False)> _
    Public Property Colore() As String
        Get
            Return Me._Colore
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Colore, value) = False) Then
                Me._Colore = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Costo", DbType:="Decimal(18,4)")> _
    Public Property Costo() As Nullable(Of Decimal)
        Get
            Return Me._Costo
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._Costo.Equals(value) = False) Then
                Me._Costo = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo", DbType:="Decimal(18,4)")> _
    Public Property Prezzo() As Nullable(Of Decimal)
        Get
            Return Me._Prezzo
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._Prezzo.Equals(value) = False) Then
                Me._Prezzo = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TipoSku", DbType:="NVarChar(5)")> _
    Public Property TipoSku() As String
        Get
            Return Me._TipoSku
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TipoSku, value) = False) Then
                Me._TipoSku = value
            End If
        End Set
    End Property
End Class
