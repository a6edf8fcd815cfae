Imports System.IO
Imports System.Net
Namespace fendalia.common
''' <summary>
''' FTP client on the framework's FtpWebRequest. The host comes as "ftp://name/" or as a bare
''' name, either with an optional ":port". Remote paths starting with "/" are taken from the
''' login folder; any other path is taken from CurrentDirectory.
''' </summary>
Public Class FTPclient

    Private mHost As String
    Private mUser As String
    Private mPassword As String
    ''' <summary>
    ''' The setter keeps a leading and a trailing "/", so a relative name can be appended directly.
    ''' </summary>
    Private mCurrentDirectory As String = "/"

    Public Sub New(ByVal Host As String, ByVal User As String, ByVal Password As String)
        If Not Host.ToLower.StartsWith("ftp://") Then Host = "ftp://" & Host
        mHost = Host.TrimEnd("/"c)
        mUser = User
        mPassword = Password
    End Sub

    Public Property CurrentDirectory() As String
        Get
            Return mCurrentDirectory
        End Get
        Set(ByVal Value As String)
            ' For example, "in" becomes "/in/", and an empty string becomes "/".
            If Not Value.StartsWith("/") Then Value = "/" & Value
            If Not Value.EndsWith("/") Then Value &= "/"
            mCurrentDirectory = Value
        End Set
    End Property

    ''' <summary>
    ''' Failures are logged and turned into False; no exception reaches the caller.
    ''' </summary>
    Public Function Upload(ByVal LocalFile As String, ByVal TargetName As String, ByVal Passivo As Boolean) As Boolean
        Try
            Dim req As FtpWebRequest = Richiesta(TargetName, WebRequestMethods.Ftp.UploadFile)
            req.UsePassive = Passivo
            Using fs As FileStream = File.OpenRead(LocalFile), rs As Stream = req.GetRequestStream
                fs.CopyTo(rs)
            End Using
            ' The server's final reply arrives here, so a transfer the server refuses still fails
            ' inside the Try.
            req.GetResponse.Close()
            Return True
        Catch ex As Exception
            MyLog.SystemError("FTPclient", "Upload di " & LocalFile & " fallito: " & ex.Message, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An existing local file is replaced only when PermitOverwrite is True.
    ''' </summary>
    Public Function Download(ByVal RemotePath As String, ByVal LocalFile As String, ByVal PermitOverwrite As Boolean) As Boolean
        Try
            ' An existing file with PermitOverwrite False gives False without a log entry.
            If File.Exists(LocalFile) And Not PermitOverwrite Then Return False
            ' The local file is created only after the server has answered, so a refused download
            ' leaves an existing local file untouched; a failure during the copy leaves a partial
            ' file.
            Using resp As WebResponse = Richiesta(RemotePath, WebRequestMethods.Ftp.DownloadFile).GetResponse, rs As Stream = resp.GetResponseStream, fs As FileStream = File.Create(LocalFile)
                rs.CopyTo(fs)
            End Using
            Return True
        Catch ex As Exception
            MyLog.SystemError("FTPclient", "Download di " & RemotePath & " fallito: " & ex.Message, ex)
            Return False
        End Try
    End Function

    Public Function FtpDelete(ByVal RemotePath As String) As Boolean
        Try
            Richiesta(RemotePath, WebRequestMethods.Ftp.DeleteFile).GetResponse.Close()
            Return True
        Catch ex As Exception
            MyLog.SystemError("FTPclient", "Cancellazione di " & RemotePath & " fallita: " & ex.Message, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists the folder in the Unix "ls -l" form that the servers send.
    ''' </summary>
    Public Function ListDirectoryDetail(ByVal Folder As String) As FTPdirectory
        ' Unlike the other methods, this one catches nothing: a listing error reaches the caller
        ' as an exception.
        If Not Folder.EndsWith("/") Then Folder &= "/"
        Dim testo As String
        Using resp As WebResponse = Richiesta(Folder, WebRequestMethods.Ftp.ListDirectoryDetails).GetResponse, sr As New StreamReader(resp.GetResponseStream)
            testo = sr.ReadToEnd
        End Using
        Return New FTPdirectory(testo, Folder)
    End Function

    Private Function Richiesta(ByVal Percorso As String, ByVal Metodo As String) As FtpWebRequest
        If Not Percorso.StartsWith("/") Then Percorso = mCurrentDirectory & Percorso
        Dim req As FtpWebRequest = CType(WebRequest.Create(mHost & Percorso), FtpWebRequest)
        req.Method = Metodo
        req.Credentials = New NetworkCredential(mUser, mPassword)
        req.UseBinary = True
        ' KeepAlive False closes the control connection after each request, so no login is reused
        ' between calls.
        req.KeepAlive = False
        Return req
    End Function

End Class

Public Class FTPdirectory
    Inherits List(Of FTPfileInfo)

    Public Sub New()
    End Sub

    Public Sub New(ByVal Elenco As String, ByVal Folder As String)
        ' Splitting on both CR and LF and dropping empty entries keeps CRLF endings from producing
        ' blank rows.
        For Each riga As String In Elenco.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' A limit of 9 parts keeps a file name with spaces whole in the last part; shorter
            ' lines, such as the "total" header, are skipped.
            Dim parti() As String = riga.Split(New Char() {" "c}, 9, StringSplitOptions.RemoveEmptyEntries)
            ' Only entries whose permissions start with "d" count as folders; links are treated as
            ' files.
            If parti.Length = 9 Then Add(New FTPfileInfo(parti(8), Folder, parti(0).StartsWith("d")))
        Next
    End Sub

    ''' <summary>
    ''' Only the files, not the folders; an extension such as "zip" keeps those alone, "" keeps
    ''' all.
    ''' </summary>
    Public Function GetFiles(ByVal Estensione As String) As FTPdirectory
        Dim risultato As New FTPdirectory
        For Each fi As FTPfileInfo In Me
            ' The comparison ignores case and a leading dot, so both "zip" and ".ZIP" keep
            ' "a.Zip".
            If Not fi.IsDirectory AndAlso (Estensione = "" OrElse fi.Filename.ToLower.EndsWith("." & Estensione.TrimStart("."c).ToLower)) Then risultato.Add(fi)
        Next
        Return risultato
    End Function

End Class

Public Class FTPfileInfo

    Public ReadOnly Property Filename As String
    Public ReadOnly Property FullName As String
    Public ReadOnly Property IsDirectory As Boolean

    Public Sub New(ByVal Filename As String, ByVal Folder As String, ByVal IsDirectory As Boolean)
        Me.Filename = Filename
        ' Folder ends with "/" when it comes from ListDirectoryDetail, so FullName is a complete
        ' remote path.
        Me.FullName = Folder & Filename
        Me.IsDirectory = IsDirectory
    End Sub

End Class
End Namespace
