' Stand-in for the maker's developer helpers (WELNONOFRW.FRW.TTDeveloper): resource strings
' read from the resource file shipped with the site, DataSet/XML conversion and a reversible
' encoding for free text.
Imports System.IO
Imports System.Xml

Namespace WELNONOFRW.FRW.TTDeveloper
    Public Class StrManip
        Private Shared ObjResources As Dictionary(Of String, String)

        ''' <summary>
        ''' The text of a caption or message: App_Data/Resources.xml of the site, entries
        ''' &lt;Res Key="" Kind="" Lang=""&gt;text&lt;/Res&gt;. A language-specific entry wins over one
        ''' without a language; "" when the key is absent.
        ''' </summary>
        Public Function FNReadResource(ByVal StrKey As String, ByVal StrLang As Object, ByVal StrKind As String) As String
            Dim dicRes As Dictionary(Of String, String) = FnLoadResources()
            Dim strText As String = Nothing
            If dicRes.TryGetValue(UCase(StrKind & "|" & StrKey & "|" & Convert.ToString(StrLang)), strText) Then Return strText
            If dicRes.TryGetValue(UCase(StrKind & "|" & StrKey & "|"), strText) Then Return strText
            Return ""
        End Function

        Private Shared Function FnLoadResources() As Dictionary(Of String, String)
            If ObjResources IsNot Nothing Then Return ObjResources
            Dim dicRes As New Dictionary(Of String, String)
            Dim strPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data" & Path.DirectorySeparatorChar & "Resources.xml")
            If File.Exists(strPath) Then
                Dim xmlDoc As New XmlDocument
                xmlDoc.Load(strPath)
                For Each xmlRes As XmlElement In xmlDoc.SelectNodes("//Res")
                    dicRes(UCase(xmlRes.GetAttribute("Kind") & "|" & xmlRes.GetAttribute("Key") & "|" & xmlRes.GetAttribute("Lang"))) = xmlRes.InnerText
                Next
            End If
            ObjResources = dicRes
            Return dicRes
        End Function

        ''' <summary>Reads XML (with or without an inline schema) into a DataSet; "" gives an empty one.</summary>
        Public Function FnXMLToDS(ByVal StrXml As Object, ByVal StrSchema As Object) As DataSet
            Dim dsRtn As New DataSet
            If Convert.ToString(StrSchema) <> "" Then dsRtn.ReadXmlSchema(New StringReader(CStr(StrSchema)))
            If Convert.ToString(StrXml).Trim <> "" Then dsRtn.ReadXml(New StringReader(CStr(StrXml)))
            Return dsRtn
        End Function

        ''' <summary>The DataSet as XML with each row one element and its values as attributes.</summary>
        Public Function FnXMLInAttrFrmt(ByVal dsData As DataSet) As String
            Dim sbXml As New System.Text.StringBuilder
            sbXml.Append("<" & dsData.DataSetName & ">")
            For Each tblData As DataTable In dsData.Tables
                For Each rowData As DataRow In tblData.Rows
                    sbXml.Append("<" & tblData.TableName)
                    For Each colData As DataColumn In tblData.Columns
                        If Not IsDBNull(rowData(colData)) Then sbXml.Append(" " & XmlConvert.EncodeLocalName(colData.ColumnName) & "=""" & System.Security.SecurityElement.Escape(Convert.ToString(rowData(colData))) & """")
                    Next
                    sbXml.Append("/>")
                Next
            Next
            sbXml.Append("</" & dsData.DataSetName & ">")
            Return sbXml.ToString
        End Function
    End Class

    ''' <summary>Reversible encoding of free text (remarks) so that it travels safely in XML and script.</summary>
    Public Class Encoder
        Public Function Encode(ByVal StrText As String) As String
            Return Uri.EscapeDataString(Convert.ToString(StrText))
        End Function

        Public Function Decode(ByVal StrText As Object) As String
            Return Uri.UnescapeDataString(Convert.ToString(StrText))
        End Function
    End Class
End Namespace
