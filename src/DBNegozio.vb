' Maps one row of the dbo.Negozio table to an object for LINQ to SQL, with IDNegozio as the
' primary key and one property per column. Each setter compares the new value with the stored
' field. Only when they differ does it raise PropertyChanging, write the field, then raise
' PropertyChanged with the property name. A DataContext tracking the object uses these events to
' learn which rows changed before it submits them. Strings are compared with String.Equals, plain
' value types with =, and Nullable columns with Equals so that Nothing is handled.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Global.System.Data.Linq.Mapping.TableAttribute([Name]:="dbo.Negozio")> _
Public Class DBNegozio
	Implements INotifyPropertyChanging, INotifyPropertyChanged

	''' <summary>
	''' One shared instance with an empty property name is reused for every PropertyChanging event,
	''' so handlers learn that something is about to change but never which property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

	''' <summary>
	''' Primary key value; the NVarChar(10) length is only declared in the mapping and is not
	''' checked by the setter.
	''' </summary>
	Private _IDNegozio As String

	Private _IDCliente As Integer

	Private _Descrizione As String

	Private _Indirizzo As String

	Private _Citta As String

	Private _CAP As String

	Private _Provincia As String

	Private _Paese As String

	Private _UserIns As String

	Private _DataIns As Date

	Private _UserMod As String

	Private _DataMod As Nullable(Of Date)

	Private _Selezionato As Nullable(Of Integer)

#Region "Costruttore"
	Public Sub New()
		MyBase.New()
	End Sub
#End Region


	''' <summary>
	''' Declared NOT NULL and CanBeNull False as the key that identifies the row, so a Nothing key
	''' cannot be stored.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDNegozio", DbType:="NVarChar(10) NOT NULL", CanBeNull:=False, IsPrimaryKey:=True)> _
	Public Property IDNegozio() As String
		Get
			Return Me._IDNegozio
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._IDNegozio,value) = False) Then
				Me.SendPropertyChanging
				Me._IDNegozio = value
				Me.SendPropertyChanged("IDNegozio")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDCliente", DbType:="Int NOT NULL")> _
	Public Property IDCliente() As Integer
		Get
			Return Me._IDCliente
		End Get
		Set(ByVal value As Integer)
			' Plain = is enough here because an Integer can never be Nothing; DataIns uses the
			' same pattern for the same reason.
			If ((Me._IDCliente = value)  _
						= False) Then
				Me.SendPropertyChanging
				Me._IDCliente = value
				Me.SendPropertyChanged("IDCliente")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Descrizione", DbType:="NVarChar(150)")> _
	Public Property Descrizione() As String
		Get
			Return Me._Descrizione
		End Get
		Set(ByVal value As String)
			' Shared String.Equals compares ordinally and treats two Nothing values as equal, but
			' Nothing and an empty string as different, so going from Nothing to "" raises both
			' events.
			If (String.Equals(Me._Descrizione,value) = False) Then
				Me.SendPropertyChanging
				Me._Descrizione = value
				Me.SendPropertyChanged("Descrizione")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Indirizzo", DbType:="NVarChar(150)")> _
	Public Property Indirizzo() As String
		Get
			Return Me._Indirizzo
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._Indirizzo,value) = False) Then
				Me.SendPropertyChanging
				Me._Indirizzo = value
				Me.SendPropertyChanged("Indirizzo")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Citta", DbType:="NVarChar(50)")> _
	Public Property Citta() As String
		Get
			Return Me._Citta
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._Citta,value) = False) Then
				Me.SendPropertyChanging
				Me._Citta = value
				Me.SendPropertyChanged("Citta")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CAP", DbType:="NVarChar(20)")> _
	Public Property CAP() As String
		Get
			Return Me._CAP
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._CAP,value) = False) Then
				Me.SendPropertyChanging
				Me._CAP = value
				Me.SendPropertyChanged("CAP")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Provincia", DbType:="NVarChar(20)")> _
	Public Property Provincia() As String
		Get
			Return Me._Provincia
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._Provincia,value) = False) Then
				Me.SendPropertyChanging
				Me._Provincia = value
				Me.SendPropertyChanged("Provincia")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Paese", DbType:="NVarChar(50)")> _
	Public Property Paese() As String
		Get
			Return Me._Paese
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._Paese,value) = False) Then
				Me.SendPropertyChanging
				Me._Paese = value
				Me.SendPropertyChanged("Paese")
			End If
		End Set
	End Property

	''' <summary>
	''' The column is NOT NULL, yet the setter still accepts Nothing; the rule only applies when the
	''' row is written to the database.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UserIns", DbType:="NVarChar(50) NOT NULL", CanBeNull:=False)> _
	Public Property UserIns() As String
		Get
			Return Me._UserIns
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._UserIns,value) = False) Then
				Me.SendPropertyChanging
				Me._UserIns = value
				Me.SendPropertyChanged("UserIns")
			End If
		End Set
	End Property

	''' <summary>
	''' A new DBNegozio starts with DataIns at Date.MinValue, which is earlier than any value a SQL
	''' Server DateTime column can hold, so it has to be set before the row is inserted.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DataIns", DbType:="DateTime NOT NULL")> _
	Public Property DataIns() As Date
		Get
			Return Me._DataIns
		End Get
		Set(ByVal value As Date)
			If ((Me._DataIns = value)  _
						= False) Then
				Me.SendPropertyChanging
				Me._DataIns = value
				Me.SendPropertyChanged("DataIns")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UserMod", DbType:="NVarChar(50)")> _
	Public Property UserMod() As String
		Get
			Return Me._UserMod
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._UserMod,value) = False) Then
				Me.SendPropertyChanging
				Me._UserMod = value
				Me.SendPropertyChanged("UserMod")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DataMod", DbType:="DateTime")> _
	Public Property DataMod() As Nullable(Of Date)
		Get
			Return Me._DataMod
		End Get
		Set(ByVal value As Nullable(Of Date))
			' Nullable Equals is used because VB's = on Nullable values yields Nothing when either
			' side is Nothing, and If treats that as False, so a change to or from Nothing would
			' never be seen. With Equals, Nothing to Nothing counts as equal and Nothing to a date
			' counts as a change.
			If (Me._DataMod.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._DataMod = value
				Me.SendPropertyChanged("DataMod")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Selezionato", DbType:="Int")> _
	Public Property Selezionato() As Nullable(Of Integer)
		Get
			Return Me._Selezionato
		End Get
		Set(ByVal value As Nullable(Of Integer))
			' Same Nullable comparison as DataMod, so setting Selezionato from 1 to Nothing still
			' raises both events.
			If (Me._Selezionato.Equals(value) = False) Then
				Me.SendPropertyChanging
				Me._Selezionato = value
				Me.SendPropertyChanged("Selezionato")
			End If
		End Set
	End Property

	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' Raised before the field is written so a tracking DataContext can keep the original value;
	''' raising it after the assignment would record the new value as the original.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing) _
					= True) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	''' <summary>
	''' Raised after the field holds the new value and carries the property name, so a handler
	''' reading the property sees the updated value.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing) _
					= True) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub

End Class
