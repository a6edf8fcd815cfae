Imports System.Globalization
Imports System.Xml
Imports ExportSELLOUT.fendalia.common

Namespace Manager
    ''' <summary>
    ''' Builds a shop's sell-out document from the export functions of the shop database.
    ''' </summary>
    Public Class SyncManager

        ''' <summary>
        ''' Fills xmldoc with the SELLOUT root (shop and period), the shop's sales and positive
        ''' stock of the period and, on its first export only (daData Nothing), its start-up stock.
        ''' Any failure reaches the caller.
        ''' </summary>
        Public Sub ExportaMicroStrategy(ByVal negozio As NegoziManager.Negozio, ByVal daData As Nullable(Of Date), ByVal aData As Date, ByVal xmldoc As XmlDocument)
            Using dc As New exportXMLDataContext(SQLDatabase.ConnectionString)
                Dim root As XmlElement = xmldoc.CreateElement("SELLOUT")
                xmldoc.AppendChild(root)
                root.SetAttribute("Negozio", negozio.IDNegozio)
                If daData.HasValue Then root.SetAttribute("DaData", Formatta(daData.Value))
                root.SetAttribute("AData", Formatta(aData))

                AggiungiSezione(root, "Vendite", dc.getSalesSyncBen(negozio.IDNegozio, daData, aData).ToList)
                AggiungiSezione(root, "Giacenze", dc.getStockSyncBen(negozio.IDNegozio, daData, aData, 1).ToList)
                If Not daData.HasValue Then
                    AggiungiSezione(root, "StartUP", dc.getStartUP.Where(Function(r) r.IDNegozio = negozio.IDNegozio).ToList)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' One Riga element per row, one attribute per property of the result class.
        ''' </summary>
        Private Sub AggiungiSezione(Of T)(ByVal root As XmlElement, ByVal nome As String, ByVal righe As List(Of T))
            Dim sezione As XmlElement = root.OwnerDocument.CreateElement(nome)
            root.AppendChild(sezione)
            For Each riga As T In righe
                Dim elemento As XmlElement = root.OwnerDocument.CreateElement("Riga")
                For Each prop As Reflection.PropertyInfo In GetType(T).GetProperties
                    Dim valore As Object = prop.GetValue(riga, Nothing)
                    If valore IsNot Nothing Then elemento.SetAttribute(prop.Name, Formatta(valore))
                Next
                sezione.AppendChild(elemento)
            Next
        End Sub

        Private Function Formatta(ByVal valore As Object) As String
            If TypeOf valore Is Date Then Return CDate(valore).ToString("s", CultureInfo.InvariantCulture)
            Return Convert.ToString(valore, CultureInfo.InvariantCulture)
        End Function

    End Class
End Namespace
