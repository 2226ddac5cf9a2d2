Imports System.Xml

Namespace Global.HGeraXML

    ' Helpers of the batch builders.
    Public Class PubFunctions

        ' The root element of a signed event file, as it goes into a batch's evento.
        Public Function LoadXmlFromXmlElement(ByVal pArquivo As String) As XmlElement
            Dim oDoc As New XmlDocument

            oDoc.PreserveWhitespace = True
            oDoc.Load(pArquivo)
            Return oDoc.DocumentElement
        End Function

    End Class

End Namespace
