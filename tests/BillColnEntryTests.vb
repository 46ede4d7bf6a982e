Imports System.Text.RegularExpressions

''' <summary>Outward Bill Collection (UL_BillColnEntry_Add) from the menu.</summary>
Public Class BillColnEntryTests
    Private Shared Function Keys(ByVal StrBill As String) As Dictionary(Of String, String)
        ' Only the branch (BR01) and the bill id form the key, so each test uses its own bill id
        ' (B1 to B7).
        Return Fields("TXTBrID", "BR01", "TXTBCID", StrBill)
    End Function

    ''' <summary>Keys, N, the bill filled in, C.</summary>
    Private Shared Function Lodge(ByVal StrBill As String) As String
        Dim objWeb As WebSession = OpenScreen("OPR1", "M202")
        Assert.Equal("", Action(objWeb, "N", Keys(StrBill)))
        ' The due date is the instrument date plus the 30-day tenure: 2026-12-01 plus 30 days is
        ' 2026-12-31. The instrument number "DPN-" & bill lets a later test recognise the loaded
        ' bill.
        Return Action(objWeb, "C", Fields("TXTPrdID", "SB", "TXTAcctID", "SB001", "TXTDraweeName", "Metro Traders", "TXTDraweeBnk", "SBK",
            "TXTInstrNo", "DPN-" & StrBill, "TTDInstrDt", "2026-12-01", "TTNInstrAmt", "25000", "CBOTenure", "30D", "TTDDueDt", "2026-12-31"))
    End Function

    Private Shared Function Authorise(ByVal StrBill As String) As String
        Return Authorisation("M202", Keys(StrBill), "A")
    End Function

    <Fact>
    Public Sub Lodge_ABill_AndTheSameIdAgainIsRefused()
        Assert.Contains("waits for authorisation", Lodge("B1"))
        ' The id is refused at N while B1 is only waiting for authorisation, so a pending bill
        ' already blocks its id.
        Assert.Contains("already exists", Action(OpenScreen("OPR1", "M202"), "N", Keys("B1")))
    End Sub

    <Fact>
    Public Sub Draft_AndResume()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M202")
        Action(objWeb, "N", Keys("B2"))
        ' F saves the draft with only two fields filled. G on a fresh screen must bring both back.
        Assert.Contains("Draft saved", Action(objWeb, "F", Fields("TXTDraweeName", "Draft Drawee", "CBOTenure", "90D")))
        objWeb = OpenScreen("OPR1", "M202")
        Assert.Equal("", Action(objWeb, "G", Keys("B2")))
        Assert.Equal("Draft Drawee", objWeb.Field("TXTDraweeName"))
        Assert.Equal("90D", objWeb.Field("CBOTenure"))
    End Sub

    <Fact>
    Public Sub Amend_WithRealisation_AndAuthorise()
        Lodge("B3")
        Assert.Contains("Record authorised", Authorise("B3"))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M202")
        Assert.Equal("", Action(objWeb, "M", Keys("B3")))
        ' Realised 24900 plus commission 100 equals the lodged 25000, and the amendment again
        ' waits for authorisation.
        Assert.Contains("waits for authorisation", Action(objWeb, "C", Fields("TTNRealizedAmt", "24900", "TTDRealizedDt", "2026-12-14", "TTNCommissionAmt", "100")))
        Authorise("B3")
        objWeb = OpenScreen("OPR1", "M202")
        Action(objWeb, "V", Keys("B3"))
        Assert.Contains("UL_BillColnEntry_View.aspx", objWeb.Url)
        Assert.Equal("24900", objWeb.Field("TTNRealizedAmt"))
        objWeb = OpenScreen("OPR1", "M202")
        Assert.Equal("", Action(objWeb, "H", Keys("B3")))
        ' H on the same key shows an empty realised amount, whereas V after the authorised
        ' amendment shows 24900.
        Assert.Equal("", objWeb.Field("TTNRealizedAmt"))
    End Sub

    <Fact>
    Public Sub Delete_OnlyAnAuthorisedBill_AndReject()
        Lodge("B4")
        ' D is refused while B4 is only pending. B4 is then rejected, and B5 shows that D succeeds
        ' once the bill is authorised.
        Assert.Contains("No authorised record", Action(OpenScreen("OPR1", "M202"), "D", Keys("B4")))
        Assert.Contains("Record rejected", Authorisation("M202", Keys("B4"), "R"))
        Lodge("B5")
        Authorise("B5")
        Assert.Contains("Record deleted", Action(OpenScreen("OPR1", "M202"), "D", Keys("B5")))
    End Sub

    <Fact>
    Public Sub Print_ClearCancel_GetIt_UpAndClose()
        Lodge("B6")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M202")
        Action(objWeb, "P", Keys("B6"))
        ' The printed page fetched from the window.open URL must carry the branch/bill key
        ' BR01/B6.
        Assert.Contains("BR01/B6", objWeb.GetPage(System.Web.HttpUtility.HtmlDecode(Regex.Match(objWeb.Html, "window.open\('([^']*)'").Groups(1).Value)))
        objWeb = OpenScreen("OPR1", "M202")
        Action(objWeb, "N", Keys("B7"))
        Action(objWeb, "L", Fields("TXTDraweeName", "x"))
        Action(objWeb, "Z")
        Assert.Equal("", objWeb.Field("TXTBCID"))
        objWeb.Post("btnGetIt", Fields("txtGetIt", "OBC/U/BR01/B6"))
        ' B6 was lodged with instrument number DPN-B6, so this value shows that btnGetIt loaded
        ' that bill after Z had cleared the form.
        Assert.Equal("DPN-B6", objWeb.Field("TXTInstrNo"))
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M202")
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub
End Class
