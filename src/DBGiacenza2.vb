' Maps the dbo.Giacenza table to the DBGiacenza entity for LINQ to SQL, and declares
' DBAppGiacenza, a three-field holder for a store id, an article id and a quantity. Every
' DBGiacenza setter follows one sequence: compare the new value with the stored one, and only if
' they differ raise PropertyChanging, write the backing field, then raise PropertyChanged with the
' property name. Each Column attribute names its backing field through Storage, so LINQ to SQL
' fills those fields directly when it loads rows, without going through the setters or raising
' events. DBAppGiacenza keeps the compare-then-assign setters but raises no events.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
''' <summary>
''' Implements both change-notification interfaces so that a DataContext tracking an instance hears
''' about a change before it happens. It can then keep the old values for its UPDATE.
''' </summary>
<Table(Name:="dbo.Giacenza")> _
Public Class DBGiacenza
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared args object with an empty property name serves every PropertyChanging event of
    ''' every instance, which saves an allocation on each set. Listeners learn only that the sender
    ''' is about to change, not which property will change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    Private _IDArticolo As String
    Private _IDNegozio As String
    Private _Ordinato As Decimal
    Private _PackingList As Decimal
    Private _CaricoBolleServer As Decimal
    Private _ScaricoBolleServer As Decimal
    Private _CaricoScontriniServer As Decimal
    Private _ScaricoScontriniServer As Decimal
    Private _CaricoBolleClient As Decimal
    Private _ScaricoBolleClient As Decimal
    Private _CaricoScontriniClient As Decimal
    Private _ScaricoScontriniClient As Decimal
    Private _CaricoRettifica As Decimal
    Private _ScaricoRettifica As Decimal
    Private _GiacenzaTotale As Decimal
    ''' <summary>
    ''' Nullable because the column allows NULL, so HasValue stays False on rows where it was never
    ''' written.
    ''' </summary>
    Private _DataAggTotaleGiacenza As System.Nullable(Of Date)
    Private _UserIns As String
    ''' <summary>
    ''' DataIns is a non-nullable Date, and its default value lies below the range that SQL DateTime
    ''' accepts. It has to be assigned before a new row is submitted.
    ''' </summary>
    Private _DataIns As Date
    Private _UserMod As String
    Private _DataMod As System.Nullable(Of Date)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' IDArticolo and IDNegozio are both marked IsPrimaryKey, so only the pair identifies a row:
    ''' one row per article and store, with keys of up to 50 and 10 characters.
    ''' </summary>
    <Column(Storage:="_IDArticolo", DbType:="NVarChar(50) NOT NULL", CanBeNull:=False, IsPrimaryKey:=True)> _
    Public Property IDArticolo() As String
        Get
            Return Me._IDArticolo
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals overload compares ordinally and case-sensitively, and it
            ' treats two Nothing values as equal. Assigning Nothing over Nothing raises nothing,
            ' while Nothing against an empty string counts as a change.
            If (String.Equals(Me._IDArticolo, value) = False) Then
                ' Raised before the field is written so that a tracking DataContext can copy the
                ' current values first. Moving it after the assignment would hand the listener the
                ' new value instead of the old one.
                Me.SendPropertyChanging()
                Me._IDArticolo = value
                Me.SendPropertyChanged("IDArticolo")
            End If
        End Set
    End Property

    <Column(Storage:="_IDNegozio", DbType:="NVarChar(10) NOT NULL", CanBeNull:=False, IsPrimaryKey:=True)> _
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
    ''' Decimal(18,4) keeps four digits after the point and fourteen before it, so the largest
    ''' amount the column holds is 99999999999999.9999.
    ''' </summary>
    <Column(Storage:="_Ordinato", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property Ordinato() As Decimal
        Get
            Return Me._Ordinato
        End Get
        Set(ByVal value As Decimal)
            ' Decimal equality ignores trailing zeros. With 2.5 stored, setting 2.50 compares
            ' equal, so both events are skipped and the entity is not seen as modified.
            If ((Me._Ordinato = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._Ordinato = value
                Me.SendPropertyChanged("Ordinato")
            End If
        End Set
    End Property

    <Column(Storage:="_PackingList", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property PackingList() As Decimal
        Get
            Return Me._PackingList
        End Get
        Set(ByVal value As Decimal)
            If ((Me._PackingList = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._PackingList = value
                Me.SendPropertyChanged("PackingList")
            End If
        End Set
    End Property

    <Column(Storage:="_CaricoBolleServer", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property CaricoBolleServer() As Decimal
        Get
            Return Me._CaricoBolleServer
        End Get
        Set(ByVal value As Decimal)
            If ((Me._CaricoBolleServer = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._CaricoBolleServer = value
                Me.SendPropertyChanged("CaricoBolleServer")
            End If
        End Set
    End Property

    <Column(Storage:="_ScaricoBolleServer", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property ScaricoBolleServer() As Decimal
        Get
            Return Me._ScaricoBolleServer
        End Get
        Set(ByVal value As Decimal)
            If ((Me._ScaricoBolleServer = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ScaricoBolleServer = value
                Me.SendPropertyChanged("ScaricoBolleServer")
            End If
        End Set
    End Property

    <Column(Storage:="_CaricoScontriniServer", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property CaricoScontriniServer() As Decimal
        Get
            Return Me._CaricoScontriniServer
        End Get
        Set(ByVal value As Decimal)
            If ((Me._CaricoScontriniServer = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._CaricoScontriniServer = value
                Me.SendPropertyChanged("CaricoScontriniServer")
            End If
        End Set
    End Property

    <Column(Storage:="_ScaricoScontriniServer", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property ScaricoScontriniServer() As Decimal
        Get
            Return Me._ScaricoScontriniServer
        End Get
        Set(ByVal value As Decimal)
            If ((Me._ScaricoScontriniServer = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ScaricoScontriniServer = value
                Me.SendPropertyChanged("ScaricoScontriniServer")
            End If
        End Set
    End Property

    <Column(Storage:="_CaricoBolleClient", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property CaricoBolleClient() As Decimal
        Get
            Return Me._CaricoBolleClient
        End Get
        Set(ByVal value As Decimal)
            If ((Me._CaricoBolleClient = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._CaricoBolleClient = value
                Me.SendPropertyChanged("CaricoBolleClient")
            End If
        End Set
    End Property

    <Column(Storage:="_ScaricoBolleClient", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property ScaricoBolleClient() As Decimal
        Get
            Return Me._ScaricoBolleClient
        End Get
        Set(ByVal value As Decimal)
            If ((Me._ScaricoBolleClient = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ScaricoBolleClient = value
                Me.SendPropertyChanged("ScaricoBolleClient")
            End If
        End Set
    End Property

    <Column(Storage:="_CaricoScontriniClient", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property CaricoScontriniClient() As Decimal
        Get
            Return Me._CaricoScontriniClient
        End Get
        Set(ByVal value As Decimal)
            If ((Me._CaricoScontriniClient = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._CaricoScontriniClient = value
                Me.SendPropertyChanged("CaricoScontriniClient")
            End If
        End Set
    End Property

    <Column(Storage:="_ScaricoScontriniClient", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property ScaricoScontriniClient() As Decimal
        Get
            Return Me._ScaricoScontriniClient
        End Get
        Set(ByVal value As Decimal)
            If ((Me._ScaricoScontriniClient = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ScaricoScontriniClient = value
                Me.SendPropertyChanged("ScaricoScontriniClient")
            End If
        End Set
    End Property

    <Column(Storage:="_CaricoRettifica", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property CaricoRettifica() As Decimal
        Get
            Return Me._CaricoRettifica
        End Get
        Set(ByVal value As Decimal)
            If ((Me._CaricoRettifica = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._CaricoRettifica = value
                Me.SendPropertyChanged("CaricoRettifica")
            End If
        End Set
    End Property

    <Column(Storage:="_ScaricoRettifica", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property ScaricoRettifica() As Decimal
        Get
            Return Me._ScaricoRettifica
        End Get
        Set(ByVal value As Decimal)
            If ((Me._ScaricoRettifica = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ScaricoRettifica = value
                Me.SendPropertyChanged("ScaricoRettifica")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a column of its own, and nothing in this class derives it from the Carico and
    ''' Scarico properties. Code that changes those values must keep this total consistent itself.
    ''' </summary>
    <Column(Storage:="_GiacenzaTotale", DbType:="Decimal(18,4) NOT NULL")> _
    Public Property GiacenzaTotale() As Decimal
        Get
            Return Me._GiacenzaTotale
        End Get
        Set(ByVal value As Decimal)
            If ((Me._GiacenzaTotale = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._GiacenzaTotale = value
                Me.SendPropertyChanged("GiacenzaTotale")
            End If
        End Set
    End Property

    <Column(Storage:="_DataAggTotaleGiacenza", DbType:="DateTime")> _
    Public Property DataAggTotaleGiacenza() As System.Nullable(Of Date)
        Get
            Return Me._DataAggTotaleGiacenza
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            ' Nullable(Of Date).Equals is true when both values are empty or both hold the same
            ' date. Clearing an already empty value raises no events, while going from a date to
            ' Nothing does.
            If (Me._DataAggTotaleGiacenza.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._DataAggTotaleGiacenza = value
                Me.SendPropertyChanged("DataAggTotaleGiacenza")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The column is NOT NULL with CanBeNull False, yet the property accepts Nothing, so UserIns
    ''' must be filled before the row is submitted.
    ''' </summary>
    <Column(Storage:="_UserIns", DbType:="NVarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property UserIns() As String
        Get
            Return Me._UserIns
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._UserIns, value) = False) Then
                Me.SendPropertyChanging()
                Me._UserIns = value
                Me.SendPropertyChanged("UserIns")
            End If
        End Set
    End Property

    <Column(Storage:="_DataIns", DbType:="DateTime NOT NULL")> _
    Public Property DataIns() As Date
        Get
            Return Me._DataIns
        End Get
        Set(ByVal value As Date)
            If ((Me._DataIns = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._DataIns = value
                Me.SendPropertyChanged("DataIns")
            End If
        End Set
    End Property

    <Column(Storage:="_UserMod", DbType:="NVarChar(50)")> _
    Public Property UserMod() As String
        Get
            Return Me._UserMod
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._UserMod, value) = False) Then
                Me.SendPropertyChanging()
                Me._UserMod = value
                Me.SendPropertyChanged("UserMod")
            End If
        End Set
    End Property

    ''' <summary>
    ''' UserMod and DataMod both allow NULL, so a row that has never been modified can leave both
    ''' empty.
    ''' </summary>
    <Column(Storage:="_DataMod", DbType:="DateTime")> _
    Public Property DataMod() As System.Nullable(Of Date)
        Get
            Return Me._DataMod
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._DataMod.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._DataMod = value
                Me.SendPropertyChanged("DataMod")
            End If
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' PropertyChangingEvent is the delegate field VB declares behind the PropertyChanging event.
    ''' It is Nothing while no handler is attached, and then nothing is raised.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Me.PropertyChangingEvent IsNot Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the shared changing args, each call builds new args that carry the property name. The
    ''' method is Overridable, so a derived class can observe every change in one place.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Me.PropertyChangedEvent IsNot Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class

''' <summary>
''' DBAppGiacenza has an empty Table name, marks no column as a key and implements neither
''' notification interface, so its setters only compare and assign.
''' </summary>
<Table(Name:="")> _
Public Class DBAppGiacenza
    Private _IDNegozio As String
    Private _Giacenza As Decimal
    Private _IDArticolo As String


    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_IDNegozio", DbType:="NVarChar(10) NOT NULL", CanBeNull:=False)> _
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

    ''' <summary>
    ''' A plain Decimal, so a new instance reads zero until the property is assigned.
    ''' </summary>
    <Column(Storage:="_Giacenza", DbType:="Decimal(18,4)")> _
    Public Property Giacenza() As Decimal
        Get
            Return Me._Giacenza
        End Get
        Set(ByVal value As Decimal)
            If ((Me._Giacenza = value) _
                        = False) Then
                Me._Giacenza = value

            End If
        End Set
    End Property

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

End Class
