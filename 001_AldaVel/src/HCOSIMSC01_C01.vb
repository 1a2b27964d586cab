Imports System.Xml

''' <summary>
''' 共通関数: reads the settings file (AldaVel.config, root &lt;configuration&gt;).
''' </summary>
Public Class HCOSIMSC01_C01

    ''' <summary>
    ''' Returns the text of the element at section (e.g. "/MasterFile/Label") under the root of the
    ''' XML settings file at path, or "" when there is no such element.
    ''' </summary>
    Public Function GetConfig(ByVal path As String, ByVal section As String) As String
        Dim doc As New XmlDocument
        Using reader As New IO.StreamReader(path)
            doc.Load(reader)
        End Using
        Dim node As XmlNode = doc.SelectSingleNode("/configuration" & section)
        If node Is Nothing Then Return ""
        Return node.InnerText
    End Function

End Class
