Imports System.Xml

Namespace fendalia.common
''' <summary>
''' Reads and writes add key/value entries of an XML configuration file. Every change is saved to
''' disk at once.
''' </summary>
Public Class XMLFileConfig

    Private _StrFile As String
    Private _Doc As XmlDocument = New XmlDocument

    Public Sub New(ByVal StrFile As String)
        _StrFile = StrFile
        ' With no resolver, external DTDs and entities are not fetched during loading. Load throws
        ' if the file is missing or not well-formed.
        _Doc.XmlResolver = Nothing
        _Doc.Load(_StrFile)
    End Sub

    ''' <summary>
    ''' StrKey is placed inside a quoted XPath literal, so it must not contain an apostrophe. The
    ''' root element must be "configuration".
    ''' </summary>
    Public Function GetSettingDefault(ByVal StrKey As String, ByVal StrDefault As String) As String
        ' istruzione Xpath per selezionare il nodo relativo alla chiave cercata
        Dim strXpath As String = "configuration/appSettings/add[@key='" + StrKey + "']"
        ' si accede al nodo attraverso il metodo SelectSingleNode specificando come parametro
        ' il valore dell'istruzione XPath
        Dim _Node As XmlNode = _Doc.SelectSingleNode(strXpath)
        ' The default is used only when no entry exists. An entry without a value attribute
        ' throws, and an empty value is returned as empty.
        If _Node Is Nothing Then
            Return StrDefault
        End If

        ' si restituisce il valore dell'attributo value, filtrando eventuali valori nulli per
        ' utilizzare il valore predefinito
        Return ReadWithDefault(_Node.Attributes("value").Value, StrDefault)

    End Function

    Public Sub SetSetting(ByVal StrKey As String, ByVal StrValue As String)
        Try
            Dim strXpath As String = "configuration/appSettings/add[@key='" + StrKey + "']"
            Dim _Node As XmlNode = _Doc.SelectSingleNode(strXpath)
            ' A missing key is created and saved by CreateSetting. Any failure is rethrown with
            ' the key and value in the message.
            If _Node Is Nothing Then
                ' se il nodo non esiste viene creato attraverso un metodo apposito
                CreateSetting(StrKey, StrValue)
            Else
                _Node.Attributes("value").Value = StrValue
                ' Dopo l'impostazione si salva il documento XML
                _Doc.Save(_StrFile)
            End If

        Catch ex As Exception
            Throw New Exception("Errore nell'impostazione della proprietà " + StrKey + " con valore " + StrValue, ex)
        End Try

    End Sub

    Public Sub CreateSetting(ByVal StrKey As String, ByVal StrValue As String)
        Dim strXpath As String = "configuration/appSettings/add[@key='" + StrKey + "']"
        Dim _Node As XmlNode = _Doc.SelectSingleNode(strXpath)

        ' An existing key is left unchanged here.
        If _Node Is Nothing Then
            ' il nodo genitore di tutte gli elementi chiave è creato attraverso l'espressione XPath
            ' "configuration/appSettings"
            _Node = _Doc.SelectSingleNode("configuration/appSettings")
            ' creazione di un nuovo nodo di tipo element
            Dim _NewNode As XmlNode = _Doc.CreateNode(XmlNodeType.Element, "add", "")
            ' creazione dei due attributi key e value
            Dim AttrKey As XmlAttribute = _Doc.CreateAttribute("key")
            AttrKey.Value = StrKey
            Dim AttrValue As XmlAttribute = _Doc.CreateAttribute("value")
            AttrValue.Value = StrValue
            ' associazione degli attributi al nodo
            _NewNode.Attributes.Append(AttrKey)
            ' configuration/appSettings must already exist. If it is missing, _Node is Nothing and
            ' the append fails.
            _NewNode.Attributes.Append(AttrValue)
            ' il passaggio finale consiste nell'aggiungere il nuovo nodo figlio a quello genitore
            _Node.AppendChild(_NewNode)
            _Doc.Save(_StrFile)
        End If


    End Sub

    Private Function ReadWithDefault(ByVal StrValue As String, ByVal StrDefault As String) As String
        ' IIf returns Object, which is converted back to String on return. Only Nothing falls back
        ' to the default.
        Return IIf(StrValue Is Nothing, StrDefault, StrValue)
    End Function

    ''' <summary>
    ''' StrNode is a path below configuration and may hold several steps, such as "section/sub".
    ''' </summary>
    Public Function GetNodeDefault(ByVal StrNode As String, ByVal StrKey As String, ByVal StrDefault As String) As String
        Dim strXpath As String = "configuration/" + StrNode + "/add[@key='" + StrKey + "']"
        Dim _Node As XmlNode = _Doc.SelectSingleNode(strXpath)
        If _Node Is Nothing Then
            Return StrDefault
        End If

        ' si restituisce il valore dell'attributo value, filtrando eventuali valori nulli per
        ' utilizzare il valore predefinito
        Return ReadWithDefault(_Node.Attributes("value").Value, StrDefault)

    End Function

    ''' <summary>
    ''' The entry must already exist, because nothing is created here. A missing key throws before
    ''' anything is saved.
    ''' </summary>
    Public Sub SetNodeValue(ByVal StrNode As String, ByVal StrKey As String, ByVal StrValue As String)
        Dim strXpath As String = "configuration/" + StrNode + "/add[@key='" + StrKey + "']"
        Dim _Node As XmlNode = _Doc.SelectSingleNode(strXpath)
        _Node.Attributes("value").Value = StrValue
        _Doc.Save(_StrFile)
    End Sub

End Class
End Namespace
