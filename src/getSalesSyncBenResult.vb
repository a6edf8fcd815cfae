''' <summary>
''' Holds one row of a LINQ to SQL result set with identifiers, amounts, quantities and item
''' attributes, one property per column, each with its database type stated in the ColumnAttribute.
''' Storage names the private field, so materialization writes the fields directly and the setters
''' serve only later code; they assign only when the value differs and raise no events. No member is
''' a primary key, so the rows carry no identity for a context to track. Importo, DeduzioneT and
''' Costo use non-nullable Decimal for NOT NULL columns, while Data and Tempo arrive as text rather
''' than Date values.
''' </summary>
Public Class getSalesSyncBenResult
    
    Private _IDNegozio As String
    
    Private _Data As String
    
    Private _Tipo As String
    
    Private _Stato As String
    
    Private _Tempo As String
    
    Private _IDT As Nullable(Of Integer)
    
    Private _Importo As Decimal
    
    Private _DeduzioneT As Decimal
    
    Private _IDD As Nullable(Of Long)
    
    Private _Articolo As String
    
    Private _Collezione As String
    
    Private _Taglia As String
    
    Private _Colore As String
    
    Private _Quantita As Nullable(Of Integer)
    
    Private _Prezzo As Nullable(Of Decimal)
    
    Private _DeduzioneD As Nullable(Of Decimal)
    
    Private _Costo As Decimal
    
    Private _TipoSku As String
    
    Private _CodiceSku As String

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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Tipo", DbType:="VarChar(9) NOT NULL", CanBeNull:=false)>  _
    Public Property Tipo() As String
        Get
            Return Me._Tipo
        End Get
        Set
            If (String.Equals(Me._Tipo, value) = false) Then
                Me._Tipo = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Stato", DbType:="VarChar(10) NOT NULL", CanBeNull:=false)>  _
    Public Property Stato() As String
        Get
            Return Me._Stato
        End Get
        Set
            If (String.Equals(Me._Stato, value) = false) Then
                Me._Stato = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Tempo", DbType:="NVarChar(8)")>  _
    Public Property Tempo() As String
        Get
            Return Me._Tempo
        End Get
        Set
            If (String.Equals(Me._Tempo, value) = false) Then
                Me._Tempo = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDT", DbType:="Int")>  _
    Public Property IDT() As Nullable(Of Integer)
        Get
            Return Me._IDT
        End Get
        Set
            If (Me._IDT.Equals(value) = false) Then
                Me._IDT = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Importo", DbType:="Decimal(18,4) NOT NULL")>  _
    Public Property Importo() As Decimal
        Get
            Return Me._Importo
        End Get
        Set
            If ((Me._Importo = value)  _
                        = false) Then
                Me._Importo = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DeduzioneT", DbType:="Decimal(18,4) NOT NULL")>  _
    Public Property DeduzioneT() As Decimal
        Get
            Return Me._DeduzioneT
        End Get
        Set
            If ((Me._DeduzioneT = value)  _
                        = false) Then
                Me._DeduzioneT = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDD", DbType:="BigInt")>  _
    Public Property IDD() As Nullable(Of Long)
        Get
            Return Me._IDD
        End Get
        Set
            If (Me._IDD.Equals(value) = false) Then
                Me._IDD = value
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
    Public Property Quantita() As Nullable(Of Integer)
        Get
            Return Me._Quantita
        End Get
        Set
            If (Me._Quantita.Equals(value) = false) Then
                Me._Quantita = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo", DbType:="Decimal(18,4)")>  _
    Public Property Prezzo() As Nullable(Of Decimal)
        Get
            Return Me._Prezzo
        End Get
        Set
            If (Me._Prezzo.Equals(value) = false) Then
                Me._Prezzo = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DeduzioneD", DbType:="Decimal(19,4)")>  _
    Public Property DeduzioneD() As Nullable(Of Decimal)
        Get
            Return Me._DeduzioneD
        End Get
        Set
            If (Me._DeduzioneD.Equals(value) = false) Then
                Me._DeduzioneD = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Costo", DbType:="Decimal(18,4) NOT NULL")>  _
    Public Property Costo() As Decimal
        Get
            Return Me._Costo
        End Get
        Set
            If ((Me._Costo = value)  _
                        = false) Then
                Me._Costo = value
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CodiceSku", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property CodiceSku() As String
        Get
            Return Me._CodiceSku
        End Get
        Set
            If (String.Equals(Me._CodiceSku, value) = false) Then
                Me._CodiceSku = value
            End If
        End Set
    End Property
End Class
