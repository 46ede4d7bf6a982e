Imports System.Text.RegularExpressions

''' <summary>Bills Deposit Details for a branch range (UL_BRSBillsDepDetails_Add_BRS, M204) and for a branch (UL_BRSBillsDepDetails_Add, M205).</summary>
Public Class BillsDepDetailsTests
    Friend Shared Function Keys(ByVal StrMId As String, ByVal StrUpto As String, ByVal StrDepDt As String) As Dictionary(Of String, String)
        Dim DicKeys = Fields("TXTBrID", "BR03", "TTDUptoDate", StrUpto, "TTDDtOfDep", StrDepDt)
        ' Only the branch-range screen M204 takes a from-branch and a to-branch. Both are set to
        ' the same branch, so the range covers exactly the branch in TXTBrID.
        If StrMId = "M204" Then DicKeys("TXTFrmBrID") = "BR03" : DicKeys("TXTToBrID") = "BR03"
        Return DicKeys
    End Function

    ''' <summary>The cheque ids the grid lists, in row order.</summary>
    Friend Shared Function Listed(ByVal objWeb As WebSession) As List(Of String)
        ' Collects cells whose whole text is M followed by two digits, in page order. An id
        ' wrapped in other markup is not counted. An id shown twice appears twice in the list.
        Return Regex.Matches(objWeb.Html, "<td>(M\d\d)</td>").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToList
    End Function

    ''' <summary>The cheque ids that a new listing (N) up to 2026-11-24 offers for the deposit date.</summary>
    Private Shared Function ListedOn(ByVal StrMId As String, ByVal StrDepDt As String) As List(Of String)
        ' A fresh session for each call keeps an earlier test's screen state out of the listing.
        Dim objWeb As WebSession = OpenScreen("OPR1", StrMId)
        ' The up-to date is the same one that Deposit callers use, so the listing covers the same
        ' cheques and intersections with their ids are meaningful.
        Action(objWeb, "N", Keys(StrMId, "2026-11-24", StrDepDt))
        Return Listed(objWeb)
    End Function

    ''' <summary>Lists the cheques (N), chooses a bank for the first two and confirms; the chosen cheque ids.</summary>
    Friend Shared Function Deposit(ByVal StrMId As String, ByVal StrUpto As String, ByVal StrDepDt As String) As List(Of String)
        Dim objWeb As WebSession = OpenScreen("OPR1", StrMId)
        ' An empty message from the listing is the success case. Any text here is an error, and it
        ' fails the test before anything is chosen.
        Assert.Equal("", Action(objWeb, "N", Keys(StrMId, StrUpto, StrDepDt)))
        ' The ids are read before confirming. They pair with the first two bank boxes only while
        ' the grid lists ids and boxes in the same row order. A grid with one row gives a one-item
        ' list.
        Dim LstIds As List(Of String) = Listed(objWeb).Take(2).ToList
        ' The to-cheque count of 2 matches the two rows given a bank below.
        Dim DicRows As Dictionary(Of String, String) = Fields("TTNToChequeNo", "2")
        ' The bank boxes are found by their datagrid name pattern, in page order. Take(2) limits
        ' the bank choice to the first two rows, so any further cheques stay undeposited.
        For Each StrBox As String In Regex.Matches(objWeb.Html, "name=""(datagrid1\$ctl\d+\$Dropdownlist2)""").Cast(Of Match).Take(2).Select(Function(m) m.Groups(1).Value)
            DicRows(StrBox) = "SBK"
        Next
        ' Confirming leaves the deposit pending authorisation rather than final.
        Assert.Contains("waits for authorisation", Action(objWeb, "C", DicRows))
        Return LstIds
    End Function

    <Theory>
    <InlineData("M204")>
    <InlineData("M205")>
    Public Sub List_Deposit_AndListingAgainShowsThemDeposited(ByVal StrMId As String)
        ' A listing up to an earlier date must find nothing, so the seeded cheques fall after that
        ' date and the later up-to date used below is what brings them in.
        Assert.Contains("No undeposited cheques", Action(OpenScreen("OPR1", StrMId), "N", Keys(StrMId, "2026-10-01", "2026-12-14")))
        Dim LstIds As List(Of String) = Deposit(StrMId, "2026-11-24", "2026-12-14")
        ' The chosen cheques drop out of the next day's listing as soon as the deposit waits for
        ' authorisation, before any manager acts.
        Assert.Empty(ListedOn(StrMId, "2026-12-15").Intersect(LstIds))
        Dim objMgr As WebSession = OpenScreen("MGR1", StrMId)
        ' The manager opens the pending deposit with U under the same keys, so the record is found
        ' by those key values.
        Action(objMgr, "U", Keys(StrMId, "2026-11-24", "2026-12-14"))
        ' The replace turns the selected option's markup into the same >SBK< form a plain cell
        ' shows. One Contains check then passes whether the bank renders as text or as a selected
        ' option.
        Assert.Contains(">SBK<", objMgr.Html.Replace("selected=""selected"" value=""SBK"">", ">SBK<"))
    End Sub

    <Theory>
    <InlineData("M204")>
    <InlineData("M205")>
    Public Sub ControlTotal_ThatDoesNotMatch_IsRefused(ByVal StrMId As String)
        Dim objWeb As WebSession = OpenScreen("OPR1", StrMId)
        Action(objWeb, "N", Keys(StrMId, "2026-11-24", "2026-12-16"))
        ' The first bank box belongs to the first grid row. Only that row gets a bank, with a
        ' control total of 1 that the chosen cheques cannot match.
        Dim StrBox As String = Regex.Match(objWeb.Html, "name=""(datagrid1\$ctl\d+\$Dropdownlist2)""").Groups(1).Value
        Assert.Contains("not to the control total", Action(objWeb, "C", Fields(StrBox, "CBK", "TTNTotalChequeAmount", "1")))
    End Sub

    <Theory>
    <InlineData("M204")>
    <InlineData("M205")>
    Public Sub Draft_Resume_Authorise_Reject_AndView(ByVal StrMId As String)
        Dim objWeb As WebSession = OpenScreen("OPR1", StrMId)
        Action(objWeb, "N", Keys(StrMId, "2026-11-24", "2026-12-17"))
        ' The draft is saved from the listing alone, with no bank chosen on any row.
        Assert.Contains("Draft saved", Action(objWeb, "F"))
        objWeb = OpenScreen("OPR1", StrMId)
        ' Resuming with G in a new session under the same keys must succeed and bring the listed
        ' cheques back.
        Assert.Equal("", Action(objWeb, "G", Keys(StrMId, "2026-11-24", "2026-12-17")))
        Assert.NotEmpty(Listed(objWeb))
        ' A different deposit date from the draft's gives a separate record for the authorise
        ' path.
        Dim LstIds As List(Of String) = Deposit(StrMId, "2026-11-24", "2026-12-18")
        Dim objMgr As WebSession = OpenScreen("MGR1", StrMId)
        Action(objMgr, "U", Keys(StrMId, "2026-11-24", "2026-12-18"))
        ' The manager's U page shows its inputs disabled, which ASP.NET marks with the
        ' aspNetDisabled class.
        Assert.Contains("aspNetDisabled", objMgr.Html)
        Assert.Contains("Record authorised", Action(objMgr, "A"))
        objWeb = OpenScreen("OPR1", StrMId)
        Assert.Equal("", Action(objWeb, "V", Keys(StrMId, "2026-11-24", "2026-12-18")))
        ' Viewing the authorised deposit lists the same two cheques first, in the order they were
        ' chosen.
        Assert.Equal(LstIds, Listed(objWeb).Take(2).ToList)
        LstIds = Deposit(StrMId, "2026-11-24", "2026-12-19")
        Assert.Contains("Record rejected", Authorisation(StrMId, Keys(StrMId, "2026-11-24", "2026-12-19"), "R"))
        ' After rejection every chosen cheque is listed again. Intersect keeps LstIds' order, so
        ' the comparison holds only if each id returns.
        Assert.Equal(LstIds, ListedOn(StrMId, "2026-12-20").Intersect(LstIds).ToList)
    End Sub

    ''' <summary>
    ''' Deposits two cheques on M204 and has it authorised; M gives the first cheque another bank (the empty choice takes it out
    ''' of the deposit), C, and the manager authorises (A) or rejects (R) the modification. The cheque ids deposited first.
    ''' </summary>
    Private Shared Function ModifyFirstBank(ByVal StrDepDt As String, ByVal StrBank As String, ByVal StrTag As String) As List(Of String)
        ' The deposit must first be authorised, because M opens an existing record for
        ' modification.
        Dim LstIds As List(Of String) = Deposit("M204", "2026-11-24", StrDepDt)
        Assert.Contains("Record authorised", Authorisation("M204", Keys("M204", "2026-11-24", StrDepDt), "A"))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M204")
        Action(objWeb, "M", Keys("M204", "2026-11-24", StrDepDt))
        ' Only the first grid row's bank box is changed. The second cheque keeps its bank.
        Dim StrBox As String = Regex.Match(objWeb.Html, "name=""(datagrid1\$ctl\d+\$Dropdownlist2)""").Groups(1).Value
        ' An empty bank takes the first cheque out, so the to-cheque count drops from 2 to 1. Any
        ' other bank keeps both cheques and the count stays 2.
        Assert.Contains("waits for authorisation", Action(objWeb, "C", Fields(StrBox, StrBank, "TTNToChequeNo", IIf(StrBank = "", "1", "2"))))
        ' The expected message follows the tag: A expects Record authorised, and any other tag
        ' expects Record rejected.
        Assert.Contains("Record " & IIf(StrTag = "A", "authorised", "rejected"), Authorisation("M204", Keys("M204", "2026-11-24", StrDepDt), StrTag))
        Return LstIds
    End Function

    <Fact>
    Public Sub RejectingAModification_LeavesTheAuthorisedDepositsChequesDeposited()
        Dim LstIds As List(Of String) = ModifyFirstBank("2026-12-24", "CBK", "R")
        ' Both originally deposited cheques stay out of the next listing, because the rejected
        ' change never took effect.
        Assert.Empty(ListedOn("M204", "2026-12-25").Intersect(LstIds))
    End Sub

    <Fact>
    Public Sub AuthorisingAModification_UndepositsTheChequeItDropped()
        Dim LstIds As List(Of String) = ModifyFirstBank("2026-12-26", "", "A")
        ' Only the dropped first cheque returns to the listing. The second stays deposited, so the
        ' intersection holds exactly LstIds(0).
        Assert.Equal({LstIds(0)}, ListedOn("M204", "2026-12-27").Intersect(LstIds))
    End Sub

    <Theory>
    <InlineData("M204")>
    <InlineData("M205")>
    Public Sub Grid_Pages_ClearCancel_GetIt_UpAndClose(ByVal StrMId As String)
        ' An authorised deposit is needed so that M can open it with its rows in the grid.
        Deposit(StrMId, "2026-11-24", "2026-12-21")
        Authorisation(StrMId, Keys(StrMId, "2026-11-24", "2026-12-21"), "A")
        Dim objWeb As WebSession = OpenScreen("OPR1", StrMId)
        Action(objWeb, "M", Keys(StrMId, "2026-11-24", "2026-12-21"))
        Dim IntRows As Integer = Listed(objWeb).Count
        ' TextBox1 with Button1 sets the rows per page. A size of 1 leaves one listed cheque on
        ' the page.
        objWeb.Post("", Fields("TextBox1", "1"), "Button1")
        Assert.Equal(1, Listed(objWeb).Count)
        ' A non-numeric size is posted and the grid still shows one row, so the earlier page size
        ' stands.
        objWeb.Post("", Fields("TextBox1", "x"), "Button1")
        Assert.Equal(1, Listed(objWeb).Count)
        ' TextBox2 with Button2 moves to another page. With one row per page, the grid still lists
        ' a single cheque.
        objWeb.Post("", Fields("TextBox2", "1"), "Button2")
        Assert.Equal(1, Listed(objWeb).Count)
        Action(objWeb, "L")
        Action(objWeb, "Z")
        ' After L and then Z, the grid shows no cheques.
        Assert.Empty(Listed(objWeb))
        ' The GetIt path carries a screen code, a mode letter and the same key values Keys
        ' supplies, in that order. The M204 path adds the from and to branches.
        objWeb.Post("btnGetIt", Fields("txtGetIt", If(StrMId = "M204", "DEP/V/BR03/2026-11-24/2026-12-21/BR03/BR03", "DEB/V/BR03/2026-11-24/2026-12-21")))
        Assert.NotEmpty(Listed(objWeb))
        objWeb.Post("BtnClose")
        ' Close ends on a script that links up to the login page. The same script is checked after
        ' BtnParent below.
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", StrMId)
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub
End Class
