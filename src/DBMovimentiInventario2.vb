' Maps dbo.MovimentiInventario to the DBMovimentiInventario entity for LINQ to SQL, and declares
' DBAppBarcode, a two-field pairing of article id and barcode. Each DBMovimentiInventario setter
' uses the same sequence: skip if the value is equal, otherwise raise PropertyChanging, write the
' backing field, then raise PropertyChanged naming the property. The only key is an integer the
' database generates, so new instances are built without it and receive it when inserted.
' DBAppBarcode has compare-and-assign setters with no events.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

'Collegamento alla tabella dbo.MovimentiInventario creata appositamente per la gestione degli inventari
<Table(Name:="dbo.MovimentiInventario")> _
Public Class DBMovimentiInventario
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' Shared by all instances and properties, its empty name tells a PropertyChanging listener
    ''' only that some value of the sender is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    Private _IDMovInv As Integer
    Private _IDNegozio As String
    Private _IDInventario As Integer
    Private _DescInv As String
    Private _BarCode As String
    Private _Codice As String
    Private _TG As String
    Private _CL As String
    Private _Descrizione As String
    ''' <summary>
    ''' Prezzo, Quantita and GiacenzaInData are nullable because their columns allow NULL. An unset
    ''' value stays Nothing rather than zero and is written as NULL.
    ''' </summary>
    Private _Prezzo As System.Nullable(Of Decimal)
    Private _Quantita As System.Nullable(Of Integer)
    Private _GiacenzaInData As System.Nullable(Of Integer)
    Private _SyncCS As String
    Private _StagioneAcq As String
    ''' <summary>
    ''' Bit NOT NULL maps to a Boolean, which reads False on a new instance until it is assigned.
    ''' </summary>
    Private _chkQtaOK As Boolean
    Private _Anno As String
    Private _Stagione As String
    Private _IDArticolo As String

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' IDENTITY with IsDbGenerated means SQL Server assigns this value, and LINQ to SQL leaves it
    ''' out of the INSERT. Because of AutoSync.OnInsert, the generated number is copied back into
    ''' the property after SubmitChanges, so a new instance holds 0 until then.
    ''' </summary>
    <Column(Storage:="_IDMovInv", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property IDMovInv() As Integer
        Get
            Return Me._IDMovInv
        End Get
        Set(ByVal value As Integer)
            ' Integer equality, so assigning the same number raises no events and the entity is
            ' not seen as changed.
            If ((Me._IDMovInv = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._IDMovInv = value
                Me.SendPropertyChanged("IDMovInv")
            End If
        End Set
    End Property

    <Column(Storage:="_IDNegozio", DbType:="NVarChar(10) NOT NULL", CanBeNull:=False)> _
    Public Property IDNegozio() As String
        Get
            Return Me._IDNegozio
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._IDNegozio, value) = False) Then
                Me.SendPropertyChanging()
                Me._IDNegozio = value
                Me.SendPropertyChanged("IDNegozio")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A required integer with no key or association attribute, so rows that belong together here
    ''' share it only by value.
    ''' </summary>
    <Column(Storage:="_IDInventario", DbType:="Int NOT NULL")> _
    Public Property IDInventario() As Integer
        Get
            Return Me._IDInventario
        End Get
        Set(ByVal value As Integer)
            If ((Me._IDInventario = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._IDInventario = value
                Me.SendPropertyChanged("IDInventario")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NOT NULL with CanBeNull False and up to 255 characters, while the property starts as
    ''' Nothing, so it must be filled before insert.
    ''' </summary>
    <Column(Storage:="_DescInv", DbType:="NVarChar(255) NOT NULL", CanBeNull:=False)> _
    Public Property DescInv() As String
        Get
            Return Me._DescInv
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DescInv, value) = False) Then
                Me.SendPropertyChanging()
                Me._DescInv = value
                Me.SendPropertyChanged("DescInv")
            End If
        End Set
    End Property

    <Column(Storage:="_BarCode", DbType:="NVarChar(50)")> _
    Public Property BarCode() As String
        Get
            Return Me._BarCode
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals compares ordinally and case-sensitively. Changing only the
            ' letter case of a barcode counts as a change and fires both events.
            If (String.Equals(Me._BarCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._BarCode = value
                Me.SendPropertyChanged("BarCode")
            End If
        End Set
    End Property

    <Column(Storage:="_Codice", DbType:="NVarChar(50)")> _
    Public Property Codice() As String
        Get
            Return Me._Codice
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Codice, value) = False) Then
                Me.SendPropertyChanging()
                Me._Codice = value
                Me.SendPropertyChanged("Codice")
            End If
        End Set
    End Property
    ''' <summary>
    ''' TG, CL, Anno and Stagione are limited to five characters by their columns, so longer values
    ''' cannot be stored as given.
    ''' </summary>
    <Column(Storage:="_TG", DbType:="NVarChar(5)")> _
    Public Property TG() As String
        Get
            Return Me._TG
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TG, value) = False) Then
                Me.SendPropertyChanging()
                Me._TG = value
                Me.SendPropertyChanged("TG")
            End If
        End Set
    End Property

    <Column(Storage:="_CL", DbType:="NVarChar(5)")> _
    Public Property CL() As String
        Get
            Return Me._CL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._CL, value) = False) Then
                Me.SendPropertyChanging()
                Me._CL = value
                Me.SendPropertyChanged("CL")
            End If
        End Set
    End Property

    <Column(Storage:="_Descrizione", DbType:="NVarChar(100)")> _
    Public Property Descrizione() As String
        Get
            Return Me._Descrizione
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Descrizione, value) = False) Then
                Me.SendPropertyChanging()
                Me._Descrizione = value
                Me.SendPropertyChanged("Descrizione")
            End If
        End Set
    End Property

    <Column(Storage:="_Prezzo", DbType:="Decimal(18,4)")> _
    Public Property Prezzo() As System.Nullable(Of Decimal)
        Get
            Return Me._Prezzo
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            ' Nullable Equals treats Nothing against Nothing as equal and raises nothing. Nothing
            ' against 0 is a change, so setting 0 on an empty Prezzo fires both events and marks
            ' the entity modified.
            If (Me._Prezzo.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Prezzo = value
                Me.SendPropertyChanged("Prezzo")
            End If
        End Set
    End Property

    <Column(Storage:="_Quantita", DbType:="Int")> _
    Public Property Quantita() As System.Nullable(Of Integer)
        Get
            Return Me._Quantita
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' With Quantita empty, setting 0 fires both events; with 3 stored, setting 3 again
            ' fires none.
            If (Me._Quantita.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Quantita = value
                Me.SendPropertyChanged("Quantita")
            End If
        End Set
    End Property

    <Column(Storage:="_GiacenzaInData", DbType:="Int")> _
    Public Property GiacenzaInData() As System.Nullable(Of Integer)
        Get
            Return Me._GiacenzaInData
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._GiacenzaInData.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._GiacenzaInData = value
                Me.SendPropertyChanged("GiacenzaInData")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Required and limited to 10 characters; the property starts as Nothing, so it must be set
    ''' before the row is inserted.
    ''' </summary>
    <Column(Storage:="_SyncCS", DbType:="NVarChar(10) NOT NULL", CanBeNull:=False)> _
    Public Property SyncCS() As String
        Get
            Return Me._SyncCS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SyncCS, value) = False) Then
                Me.SendPropertyChanging()
                Me._SyncCS = value
                Me.SendPropertyChanged("SyncCS")
            End If
        End Set
    End Property
    <Column(Storage:="_StagioneAcq", DbType:="NVarChar(50)")> _
    Public Property StagioneAcq() As String
        Get
            Return Me._StagioneAcq
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._StagioneAcq, value) = False) Then
                Me.SendPropertyChanging()
                Me._StagioneAcq = value
                Me.SendPropertyChanged("StagioneAcq")
            End If
        End Set
    End Property

    <Column(Storage:="_chkQtaOK", DbType:="Bit NOT NULL")> _
    Public Property chkQtaOK() As Boolean
        Get
            Return Me._chkQtaOK
        End Get
        Set(ByVal value As Boolean)
            If ((Me._chkQtaOK = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._chkQtaOK = value
                Me.SendPropertyChanged("chkQtaOK")
            End If
        End Set
    End Property

    <Column(Storage:="_Anno", DbType:="NVarChar(5)")> _
    Public Property Anno() As String
        Get
            Return Me._Anno
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Anno, value) = False) Then
                Me.SendPropertyChanging()
                Me._Anno = value
                Me.SendPropertyChanged("Anno")
            End If
        End Set
    End Property

    <Column(Storage:="_Stagione", DbType:="NVarChar(5)")> _
    Public Property Stagione() As String
        Get
            Return Me._Stagione
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Stagione, value) = False) Then
                Me.SendPropertyChanging()
                Me._Stagione = value
                Me.SendPropertyChanged("Stagione")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required here but not part of the key, so many rows may refer to the same article.
    ''' </summary>
    <Column(Storage:="_IDArticolo", DbType:="NVarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property IDArticolo() As String
        Get
            Return Me._IDArticolo
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._IDArticolo, value) = False) Then
                Me.SendPropertyChanging()
                Me._IDArticolo = value
                Me.SendPropertyChanged("IDArticolo")
            End If
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Skips raising when no handler is attached, which it checks through the PropertyChangingEvent
    ''' field that VB declares for the event.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Me.PropertyChangingEvent IsNot Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Builds args with the property name for each change, so handlers can react to individual
    ''' properties.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Me.PropertyChangedEvent IsNot Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
     
End Class

''' <summary>
''' DBAppBarcode has an empty Table name, no key column and no notification interfaces. Both fields
''' are mapped as required strings of up to 50 characters.
''' </summary>
<Table(Name:="")> _
Public Class DBAppBarcode
    Private _IDArticolo As String
    Private _Barcode As String


    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_IDArticolo", DbType:="NVarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property IDArticolo() As String
        Get
            Return Me._IDArticolo
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._IDArticolo, value) = False) Then
                Me._IDArticolo = value

            End If
        End Set
    End Property

    <Column(Storage:="_Barcode", DbType:="NVarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property Barcode() As String
        Get
            Return Me._Barcode
        End Get
        Set(ByVal value As String)
            ' The equality check mirrors the entity setters, but with no events to suppress,
            ' assigning an equal string gives the same result as skipping it.
            If (String.Equals(Me._Barcode, value) = False) Then
                Me._Barcode = value

            End If
        End Set
    End Property



   
End Class
