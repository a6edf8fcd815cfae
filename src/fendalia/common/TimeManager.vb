' Collects named start/stop intervals in memory and writes them as a plain-text report to the path
' given at construction. Callers record entries with add and then call toFile, which writes one
' line per entry: the description padded to 40 characters and the elapsed time, each followed by a
' blank line.
Imports System.IO
Namespace fendalia.common
Public Class TimeManager

    Dim LSTTimeStamp As New Generic.List(Of TimeProcess)
    Private path As String

    Public Sub New(path As String)
        Me.path = path
    End Sub

    Public Sub add(ByVal startTime As DateTime, ByVal stopTime As DateTime, ByVal Description As String)
        LSTTimeStamp.Add(New TimeProcess(startTime, stopTime, Description))
    End Sub

    Public Sub toFile()
        Dim text As String = ""

        For Each timeS In LSTTimeStamp
            ' The text grows with each entry, and the report so far overwrites the file on every
            ' pass, so the file ends up holding all entries; with no entries the file is not
            ' written at all.
            text &= timeS.Description.PadRight(40) & " --> " & timeS.TimeSpan.ToString & vbCrLf & vbCrLf
            File.WriteAllText(path, text)
        Next

    End Sub


    Private Class TimeProcess
        Private mStartTimeStamp As DateTime
        Public Property StartTimeStamp() As DateTime
            Get
                Return Me.mStartTimeStamp
            End Get
            Set(value As DateTime)
                Me.mStartTimeStamp = value
            End Set
        End Property

        Private mStopTimeStamp As DateTime
        Public Property StopTimeStamp() As DateTime
            Get
                Return Me.mStopTimeStamp
            End Get
            Set(value As DateTime)
                Me.mStopTimeStamp = value
            End Set
        End Property

        Public ReadOnly Property TimeSpan() As TimeSpan
            Get
                ' Elapsed time is stop minus start, so 10:00:00 to 10:00:05 gives 00:00:05; a stop
                ' earlier than start gives a negative span.
                Return StopTimeStamp.Subtract(StartTimeStamp)
            End Get
        End Property
        Public Description As String

        Public Sub New(startTime As DateTime, stopTime As DateTime, Description As String)
            StartTimeStamp = startTime
            StopTimeStamp = stopTime
            Me.Description = Description
        End Sub

    End Class
End Class
End Namespace
