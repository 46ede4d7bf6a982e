' Stand-in for the maker's message class (WELNONOFRW.FRW.TTXMLMessage). It carries the
' entity variables (ColnEntVar: NAME/INNERTEXT pairs), the DETAIL DataSet and the ERRMSG
' between a page and its object manager in one XML string:
'   <XMLMSG><ENTVAR><ITEM NAME="evUsrId">..</ITEM>..</ENTVAR><DS>(DataSet with schema)</DS><ERRMSG>..</ERRMSG></XMLMSG>
Imports System.IO
Imports System.Xml

Namespace WELNONOFRW.FRW.TTXMLMessage
    Public Class clsXMLMessage
        Private Const EmptyErrMsg As String = "<ERRMSG></ERRMSG>"

        Public Function FuncSetXMLString(ByVal ColnEntVar() As Collection, ByVal dsFlds As DataSet, ByVal StrErrMsg As Object) As String
            Dim xmlDoc As New XmlDocument
            Dim xmlRoot As XmlElement = xmlDoc.CreateElement("XMLMSG")
            xmlDoc.AppendChild(xmlRoot)
            Dim xmlEnt As XmlElement = xmlDoc.CreateElement("ENTVAR")
            xmlRoot.AppendChild(xmlEnt)
            If ColnEntVar IsNot Nothing Then
                For Each colEnt As Collection In ColnEntVar
                    If colEnt Is Nothing Then Continue For
                    Dim xmlItem As XmlElement = xmlDoc.CreateElement("ITEM")
                    xmlItem.SetAttribute("NAME", Convert.ToString(colEnt("NAME")))
                    xmlItem.InnerText = Convert.ToString(colEnt("INNERTEXT"))
                    xmlEnt.AppendChild(xmlItem)
                Next
            End If
            Dim xmlDs As XmlElement = xmlDoc.CreateElement("DS")
            xmlRoot.AppendChild(xmlDs)
            If dsFlds IsNot Nothing Then
                Dim swDs As New StringWriter
                dsFlds.WriteXml(swDs, XmlWriteMode.WriteSchema)
                xmlDs.InnerText = swDs.ToString
            End If
            xmlRoot.AppendChild(xmlDoc.ImportNode(FnErrMsgNode(Convert.ToString(StrErrMsg)), True))
            Return xmlDoc.OuterXml
        End Function

        ''' <summary>
        ''' Reads a reply back: the entity variables by NAME, the DataSet into the page's schema
        ''' (StrDetXmlSchema, else the schema dsFlds has) and the ERRMSG, which is always well formed.
        ''' The results come back through the ByRef arguments; the function itself returns Nothing.
        ''' </summary>
        Public Function FuncGetXMLString(ByVal StrXml As Object, ByRef ColnEntVar() As Collection, ByRef dsFlds As DataSet, ByRef StrRtnErrMsg As Object, Optional ByVal StrDetXmlSchema As Object = Nothing) As Object
            Dim xmlDoc As New XmlDocument
            Try
                xmlDoc.LoadXml(Convert.ToString(StrXml))
            Catch ex As XmlException
                StrRtnErrMsg = EmptyErrMsg
                Return Nothing
            End Try
            If ColnEntVar IsNot Nothing Then
                For Each colEnt As Collection In ColnEntVar
                    If colEnt Is Nothing Then Continue For
                    Dim xmlItem As XmlNode = xmlDoc.SelectSingleNode("/XMLMSG/ENTVAR/ITEM[@NAME='" & Convert.ToString(colEnt("NAME")) & "']")
                    If xmlItem Is Nothing Then Continue For
                    colEnt.Remove("INNERTEXT")
                    colEnt.Add(xmlItem.InnerText, "INNERTEXT")
                Next
            End If
            Dim xmlDs As XmlNode = xmlDoc.SelectSingleNode("/XMLMSG/DS")
            If xmlDs IsNot Nothing AndAlso xmlDs.InnerText <> "" Then
                Dim dsNew As New DataSet
                If Convert.ToString(StrDetXmlSchema) <> "" Then
                    dsNew.ReadXmlSchema(New StringReader(CStr(StrDetXmlSchema)))
                ElseIf dsFlds IsNot Nothing Then
                    dsNew = dsFlds.Clone
                End If
                If dsNew.Tables.Count = 0 Then
                    dsNew.ReadXml(New StringReader(xmlDs.InnerText), XmlReadMode.ReadSchema)
                Else
                    dsNew.ReadXml(New StringReader(xmlDs.InnerText), XmlReadMode.IgnoreSchema)
                End If
                dsFlds = dsNew
            End If
            Dim xmlErr As XmlNode = xmlDoc.SelectSingleNode("/XMLMSG/ERRMSG")
            If xmlErr Is Nothing Then xmlErr = xmlDoc.SelectSingleNode("/ERRMSG")
            StrRtnErrMsg = If(xmlErr Is Nothing, EmptyErrMsg, xmlErr.OuterXml)
            Return Nothing
        End Function

        Public Function FnGetEntityXML(ByVal StrXml As Object, ByRef ColnEntVar() As Collection, ByRef dsFlds As DataSet, ByRef StrRtnErrMsg As Object) As Object
            Return FuncGetXMLString(StrXml, ColnEntVar, dsFlds, StrRtnErrMsg, Nothing)
        End Function

        ''' <summary>Adds one message (code, type, text) to an ERRMSG; the type "Validation" goes into Validations.</summary>
        Public Function FuncAppendMessage(ByVal StrErrMsg As Object, ByVal StrCode As String, ByVal StrType As String, ByVal StrText As String, ByVal StrExtra As String) As String
            Dim xmlDoc As New XmlDocument
            xmlDoc.AppendChild(xmlDoc.ImportNode(FnErrMsgNode(Convert.ToString(StrErrMsg)), True))
            If StrType = "Validation" Then StrType = "Validations"
            Dim xmlType As XmlElement = xmlDoc.CreateElement(StrType)
            xmlType.SetAttribute("CODE", StrCode)
            xmlType.InnerText = StrText & StrExtra
            xmlDoc.DocumentElement.AppendChild(xmlType)
            Dim xmlValue As XmlNode = xmlDoc.DocumentElement.SelectSingleNode("MSGVALUE")
            If xmlValue Is Nothing Then xmlValue = xmlDoc.DocumentElement.AppendChild(xmlDoc.CreateElement("MSGVALUE"))
            xmlValue.InnerText = Trim(xmlValue.InnerText & " " & StrText & StrExtra)
            Return xmlDoc.OuterXml
        End Function

        Private Function FnErrMsgNode(ByVal StrErrMsg As String) As XmlNode
            Dim xmlDoc As New XmlDocument
            Try
                xmlDoc.LoadXml(IIf(Trim(StrErrMsg) = "", EmptyErrMsg, StrErrMsg))
            Catch ex As XmlException
                xmlDoc.LoadXml(EmptyErrMsg)
            End Try
            If xmlDoc.DocumentElement.Name <> "ERRMSG" Then xmlDoc.LoadXml(EmptyErrMsg)
            Return xmlDoc.DocumentElement
        End Function
    End Class
End Namespace
