''' <summary>UI helpers shared by the pages: the GetIt (jump by code) look-up and its delimiter.</summary>
Public Class clsUIFunctions
    Private ObjWELNONO As New DAL_WELNONO.clsWELNONO

    ''' <summary>The separator of a GetIt code: ACRONYM/MODE/KEY1/KEY2...</summary>
    Public Function FnGetDelimiter(ByVal StrPurpose As String) As String
        Return "/"
    End Function

    ''' <summary>
    ''' Turns a GetIt code (screen acronym, then optionally the mode and the key fields) into the
    ''' target screen: menu, screen, path, rights, mode, key fields and the page URL. Nothing when
    ''' no screen has that acronym or the job role may not open it.
    ''' </summary>
    Public Function FnGetItCommon(ByVal StrGetIt As String, ByVal StrScrId As Object, ByVal StrUsrId As Object, ByVal StrJobRole As Object) As Collection
        Try
            Dim StrSep As String = FnGetDelimiter("GetIt")
            Dim ArrParts() As String = Split(Trim(StrGetIt), StrSep)
            Dim dtMenu As DataTable = ObjWELNONO.FnGetDataTable("SELECT MId, ScrId, MenuPath, AccessRights, link, ScrAcronym, ScrType FROM SAM_tMenu WHERE UPPER(ScrAcronym) = @Acr AND MnuType = 'S' AND (',' || JobRoles || ',') LIKE @Role", _
                "@Acr", UCase(ArrParts(0)), "@Role", "%," & Convert.ToString(StrJobRole) & ",%")
            If ArrParts(0) = "" OrElse dtMenu.Rows.Count = 0 Then Return Nothing
            Dim rowMenu As DataRow = dtMenu.Rows(0)
            Dim ColRtn As New Collection
            ColRtn.Add(-1, "HasValues")
            ColRtn.Add(CStr(rowMenu("MId")), "MnuId")
            ColRtn.Add(CStr(rowMenu("ScrId")), "ScreenId")
            ColRtn.Add(CStr(rowMenu("MenuPath")), "MenuPath")
            ColRtn.Add(CStr(rowMenu("AccessRights")), "AccessRights")
            ColRtn.Add(CStr(rowMenu("ScrAcronym")), "ScrAcronym")
            ColRtn.Add(CStr(rowMenu("ScrType")), "ScrType")
            ColRtn.Add(If(ArrParts.Length > 1, ArrParts(1), ""), "Mode")
            ColRtn.Add(If(ArrParts.Length > 2, Join(ArrParts.Skip(2).ToArray, StrSep), ""), "KeyFields")
            ColRtn.Add(ArrParts.Length, "SplitLength")
            ColRtn.Add(CStr(rowMenu("link")) & "?ACR=" & CStr(rowMenu("AccessRights")) & "&MID=" & CStr(rowMenu("MId")) & "&SCR=" & CStr(rowMenu("ScrId")) & "&MPT=" & System.Web.HttpUtility.UrlEncode(CStr(rowMenu("MenuPath"))), "PageType")
            Return ColRtn
        Catch
            Throw
        End Try
    End Function

    ''' <summary>(0) "-1" and (1) the key fields when the screen's record with those keys waits for authorisation; else (0) "0".</summary>
    Public Function FnGetUnAuthorizedId(ByVal StrUnqId As Object, ByVal StrScrId As Object, ByVal StrKeyFields As Object) As String()
        Try
            Dim StrTable As String = Convert.ToString(ObjWELNONO.FnExecuteScalar("SELECT TableName FROM SAM_tMenu WHERE ScrId = @ScrId AND MnuType = 'S'", "@ScrId", Convert.ToString(StrScrId)))
            If StrTable = "" Then Return New String() {"0", ""}
            Dim IntCnt As Integer = CInt(ObjWELNONO.FnExecuteScalar("SELECT COUNT(*) FROM " & StrTable & " WHERE KeyFields = @Keys AND RecStatus = 'U'", "@Keys", Convert.ToString(StrKeyFields)))
            Return New String() {IIf(IntCnt > 0, "-1", "0"), Convert.ToString(StrKeyFields)}
        Catch
            Throw
        End Try
    End Function
End Class
