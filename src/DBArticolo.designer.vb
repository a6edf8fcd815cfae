Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Articolo")> _
Partial Public Class DBArticolo
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _IDArticolo As String
	
	Private _Articolo As String
	
	Private _Taglia As String
	
	Private _Colore As String
	
	Private _Descrizione As String
	
	Private _Gruppo As String
	
	Private _Famiglia As String
	
	Private _Sesso As String
	
	Private _Linea As String
	
	Private _Tipologia As String
	
	Private _Continuativo As String
	
	Private _Fascia As String
	
	Private _Reparto As String
	
	Private _Tema As String
	
	Private _Occasione As String
	
	Private _Costo As Decimal
	
	Private _Prezzo As Decimal
	
	Private _Stato As String
	
	Private _Tipo As String
	
	Private _Prezzo1 As Decimal
	
	Private _Prezzo2 As Decimal
	
	Private _Prezzo3 As Decimal
	
	Private _Prezzo4 As Decimal
	
	Private _Prezzo5 As Decimal
	
	Private _DataUltimoPrezzo As Date
	
	Private _Anno As String
	
	Private _Stagione As String
	
	Private _NumStagione As String
	
	Private _Collezione As String
	
	Private _Marchio As String
	
	Private _Uscita As String
	
	Private _Azione As String
	
	Private _UserIns As String
	
	Private _DataIns As Date
	
	Private _UserMod As String
	
	Private _DataMod As System.Nullable(Of Date)
	
	Private _StatoPrezzo As String
	
	Private _LockArticolo As String
	
	Private _Categoria As Integer
	
	Private _StatoPrezzoClient As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDArticolo", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false, IsPrimaryKey:=true)>  _
	Public Property IDArticolo() As String
		Get
			Return Me._IDArticolo
		End Get
		Set
			If (String.Equals(Me._IDArticolo, value) = false) Then
				Me.SendPropertyChanging
				Me._IDArticolo = value
				Me.SendPropertyChanged("IDArticolo")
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
				Me.SendPropertyChanging
				Me._Articolo = value
				Me.SendPropertyChanged("Articolo")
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
				Me.SendPropertyChanging
				Me._Taglia = value
				Me.SendPropertyChanged("Taglia")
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
				Me.SendPropertyChanging
				Me._Colore = value
				Me.SendPropertyChanged("Colore")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Descrizione", DbType:="NVarChar(100) NOT NULL", CanBeNull:=false)>  _
	Public Property Descrizione() As String
		Get
			Return Me._Descrizione
		End Get
		Set
			If (String.Equals(Me._Descrizione, value) = false) Then
				Me.SendPropertyChanging
				Me._Descrizione = value
				Me.SendPropertyChanged("Descrizione")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Gruppo", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Gruppo() As String
		Get
			Return Me._Gruppo
		End Get
		Set
			If (String.Equals(Me._Gruppo, value) = false) Then
				Me.SendPropertyChanging
				Me._Gruppo = value
				Me.SendPropertyChanged("Gruppo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Famiglia", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Famiglia() As String
		Get
			Return Me._Famiglia
		End Get
		Set
			If (String.Equals(Me._Famiglia, value) = false) Then
				Me.SendPropertyChanging
				Me._Famiglia = value
				Me.SendPropertyChanged("Famiglia")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Sesso", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Sesso() As String
		Get
			Return Me._Sesso
		End Get
		Set
			If (String.Equals(Me._Sesso, value) = false) Then
				Me.SendPropertyChanging
				Me._Sesso = value
				Me.SendPropertyChanged("Sesso")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Linea", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Linea() As String
		Get
			Return Me._Linea
		End Get
		Set
			If (String.Equals(Me._Linea, value) = false) Then
				Me.SendPropertyChanging
				Me._Linea = value
				Me.SendPropertyChanged("Linea")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Tipologia", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Tipologia() As String
		Get
			Return Me._Tipologia
		End Get
		Set
			If (String.Equals(Me._Tipologia, value) = false) Then
				Me.SendPropertyChanging
				Me._Tipologia = value
				Me.SendPropertyChanged("Tipologia")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Continuativo", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Continuativo() As String
		Get
			Return Me._Continuativo
		End Get
		Set
			If (String.Equals(Me._Continuativo, value) = false) Then
				Me.SendPropertyChanging
				Me._Continuativo = value
				Me.SendPropertyChanged("Continuativo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Fascia", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Fascia() As String
		Get
			Return Me._Fascia
		End Get
		Set
			If (String.Equals(Me._Fascia, value) = false) Then
				Me.SendPropertyChanging
				Me._Fascia = value
				Me.SendPropertyChanged("Fascia")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Reparto", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Reparto() As String
		Get
			Return Me._Reparto
		End Get
		Set
			If (String.Equals(Me._Reparto, value) = false) Then
				Me.SendPropertyChanging
				Me._Reparto = value
				Me.SendPropertyChanged("Reparto")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Tema", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Tema() As String
		Get
			Return Me._Tema
		End Get
		Set
			If (String.Equals(Me._Tema, value) = false) Then
				Me.SendPropertyChanging
				Me._Tema = value
				Me.SendPropertyChanged("Tema")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Occasione", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Occasione() As String
		Get
			Return Me._Occasione
		End Get
		Set
			If (String.Equals(Me._Occasione, value) = false) Then
				Me.SendPropertyChanging
				Me._Occasione = value
				Me.SendPropertyChanged("Occasione")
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
				Me.SendPropertyChanging
				Me._Costo = value
				Me.SendPropertyChanged("Costo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo", DbType:="Decimal(18,4) NOT NULL")>  _
	Public Property Prezzo() As Decimal
		Get
			Return Me._Prezzo
		End Get
		Set
			If ((Me._Prezzo = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Prezzo = value
				Me.SendPropertyChanged("Prezzo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Stato", DbType:="NVarChar(10) NOT NULL", CanBeNull:=false)>  _
	Public Property Stato() As String
		Get
			Return Me._Stato
		End Get
		Set
			If (String.Equals(Me._Stato, value) = false) Then
				Me.SendPropertyChanging
				Me._Stato = value
				Me.SendPropertyChanged("Stato")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Tipo", DbType:="NVarChar(10) NOT NULL", CanBeNull:=false)>  _
	Public Property Tipo() As String
		Get
			Return Me._Tipo
		End Get
		Set
			If (String.Equals(Me._Tipo, value) = false) Then
				Me.SendPropertyChanging
				Me._Tipo = value
				Me.SendPropertyChanged("Tipo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo1", DbType:="Decimal(18,4) NOT NULL")>  _
	Public Property Prezzo1() As Decimal
		Get
			Return Me._Prezzo1
		End Get
		Set
			If ((Me._Prezzo1 = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Prezzo1 = value
				Me.SendPropertyChanged("Prezzo1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo2", DbType:="Decimal(18,4) NOT NULL")>  _
	Public Property Prezzo2() As Decimal
		Get
			Return Me._Prezzo2
		End Get
		Set
			If ((Me._Prezzo2 = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Prezzo2 = value
				Me.SendPropertyChanged("Prezzo2")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo3", DbType:="Decimal(18,4) NOT NULL")>  _
	Public Property Prezzo3() As Decimal
		Get
			Return Me._Prezzo3
		End Get
		Set
			If ((Me._Prezzo3 = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Prezzo3 = value
				Me.SendPropertyChanged("Prezzo3")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo4", DbType:="Decimal(18,4) NOT NULL")>  _
	Public Property Prezzo4() As Decimal
		Get
			Return Me._Prezzo4
		End Get
		Set
			If ((Me._Prezzo4 = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Prezzo4 = value
				Me.SendPropertyChanged("Prezzo4")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prezzo5", DbType:="Decimal(18,4) NOT NULL")>  _
	Public Property Prezzo5() As Decimal
		Get
			Return Me._Prezzo5
		End Get
		Set
			If ((Me._Prezzo5 = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Prezzo5 = value
				Me.SendPropertyChanged("Prezzo5")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DataUltimoPrezzo", DbType:="DateTime NOT NULL")>  _
	Public Property DataUltimoPrezzo() As Date
		Get
			Return Me._DataUltimoPrezzo
		End Get
		Set
			If ((Me._DataUltimoPrezzo = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._DataUltimoPrezzo = value
				Me.SendPropertyChanged("DataUltimoPrezzo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Anno", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Anno() As String
		Get
			Return Me._Anno
		End Get
		Set
			If (String.Equals(Me._Anno, value) = false) Then
				Me.SendPropertyChanging
				Me._Anno = value
				Me.SendPropertyChanged("Anno")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Stagione", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Stagione() As String
		Get
			Return Me._Stagione
		End Get
		Set
			If (String.Equals(Me._Stagione, value) = false) Then
				Me.SendPropertyChanging
				Me._Stagione = value
				Me.SendPropertyChanged("Stagione")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NumStagione", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property NumStagione() As String
		Get
			Return Me._NumStagione
		End Get
		Set
			If (String.Equals(Me._NumStagione, value) = false) Then
				Me.SendPropertyChanging
				Me._NumStagione = value
				Me.SendPropertyChanged("NumStagione")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Collezione", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Collezione() As String
		Get
			Return Me._Collezione
		End Get
		Set
			If (String.Equals(Me._Collezione, value) = false) Then
				Me.SendPropertyChanging
				Me._Collezione = value
				Me.SendPropertyChanged("Collezione")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Marchio", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Marchio() As String
		Get
			Return Me._Marchio
		End Get
		Set
			If (String.Equals(Me._Marchio, value) = false) Then
				Me.SendPropertyChanging
				Me._Marchio = value
				Me.SendPropertyChanged("Marchio")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Uscita", DbType:="NVarChar(5) NOT NULL", CanBeNull:=false)>  _
	Public Property Uscita() As String
		Get
			Return Me._Uscita
		End Get
		Set
			If (String.Equals(Me._Uscita, value) = false) Then
				Me.SendPropertyChanging
				Me._Uscita = value
				Me.SendPropertyChanged("Uscita")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Azione", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property Azione() As String
		Get
			Return Me._Azione
		End Get
		Set
			If (String.Equals(Me._Azione, value) = false) Then
				Me.SendPropertyChanging
				Me._Azione = value
				Me.SendPropertyChanged("Azione")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UserIns", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property UserIns() As String
		Get
			Return Me._UserIns
		End Get
		Set
			If (String.Equals(Me._UserIns, value) = false) Then
				Me.SendPropertyChanging
				Me._UserIns = value
				Me.SendPropertyChanged("UserIns")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DataIns", DbType:="DateTime NOT NULL")>  _
	Public Property DataIns() As Date
		Get
			Return Me._DataIns
		End Get
		Set
			If ((Me._DataIns = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._DataIns = value
				Me.SendPropertyChanged("DataIns")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UserMod", DbType:="NVarChar(50)")>  _
	Public Property UserMod() As String
		Get
			Return Me._UserMod
		End Get
		Set
			If (String.Equals(Me._UserMod, value) = false) Then
				Me.SendPropertyChanging
				Me._UserMod = value
				Me.SendPropertyChanged("UserMod")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DataMod", DbType:="DateTime")>  _
	Public Property DataMod() As System.Nullable(Of Date)
		Get
			Return Me._DataMod
		End Get
		Set
			If (Me._DataMod.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DataMod = value
				Me.SendPropertyChanged("DataMod")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatoPrezzo", DbType:="NVarChar(10) NOT NULL", CanBeNull:=false)>  _
	Public Property StatoPrezzo() As String
		Get
			Return Me._StatoPrezzo
		End Get
		Set
			If (String.Equals(Me._StatoPrezzo, value) = false) Then
				Me.SendPropertyChanging
				Me._StatoPrezzo = value
				Me.SendPropertyChanged("StatoPrezzo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LockArticolo", DbType:="NVarChar(10)")>  _
	Public Property LockArticolo() As String
		Get
			Return Me._LockArticolo
		End Get
		Set
			If (String.Equals(Me._LockArticolo, value) = false) Then
				Me.SendPropertyChanging
				Me._LockArticolo = value
				Me.SendPropertyChanged("LockArticolo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Categoria", DbType:="Int NOT NULL")>  _
	Public Property Categoria() As Integer
		Get
			Return Me._Categoria
		End Get
		Set
			If ((Me._Categoria = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Categoria = value
				Me.SendPropertyChanged("Categoria")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatoPrezzoClient", DbType:="NVarChar(10) NOT NULL", CanBeNull:=false)>  _
	Public Property StatoPrezzoClient() As String
		Get
			Return Me._StatoPrezzoClient
		End Get
		Set
			If (String.Equals(Me._StatoPrezzoClient, value) = false) Then
				Me.SendPropertyChanging
				Me._StatoPrezzoClient = value
				Me.SendPropertyChanged("StatoPrezzoClient")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing) _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing) _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
