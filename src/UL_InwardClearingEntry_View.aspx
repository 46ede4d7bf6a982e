<%@ Page Inherits="WELNONO.UL_InwardClearingEntry_Add" EnableEventValidation="false" %>
<!DOCTYPE html>
<html>
<head>
  <title>Inward Clearing Entry</title>
  <script type="text/javascript" src="/Includes/TTClient.js"></script>
</head>
<body>
<form id="Form1" runat="server">
  <!-- hidden state fields -->
  <input type="hidden" id="ToolTxt" runat="server" />
  <input type="hidden" id="PrevToolTxt" runat="server" />
  <input type="hidden" id="HdnErrMsgvalue" runat="server" />
  <input type="hidden" id="HdnErrMsgTxt" runat="server" />
  <input type="hidden" id="HdnMenuID" runat="server" />
  <input type="hidden" id="HdnScreenID" runat="server" />
  <input type="hidden" id="HdnPageQryStrVal" runat="server" />
  <input type="hidden" id="HdnScrType" runat="server" />
  <input type="hidden" id="HdnStrTag" runat="server" />
  <input type="hidden" id="HDNCommon" runat="server" />
  <input type="hidden" id="Hdnxml" runat="server" />
  <input type="hidden" id="hdndt" runat="server" />
  <input type="hidden" id="HDN_HDU_PK_ID" runat="server" />
  <input type="hidden" id="HdnDynTlBrChange" runat="server" />
  <input type="hidden" id="HDN_URL" runat="server" />
  <input type="hidden" id="HDNDisableAll" runat="server" />
  <!-- hidden postback buttons (btnHidden's value carries the grid XML) -->
  <div style="display:none">
    <input type="button" id="btnToolHidden" runat="server" value="Tool" />
    <input type="button" id="btnHidden" runat="server" value="" />
    <input type="button" id="btnGHUHidden" runat="server" value="GHU" />
    <input type="button" id="btnHdnErrMsg" runat="server" value="Msg" />
    <input type="button" id="btnChildMnu" runat="server" value="Child menu" />
    <input type="button" id="BtnHelp" runat="server" value="Help" />
  </div>

  <!-- header -->
  <table>
    <tr>
      <td><asp:Label ID="LBLCmpName" runat="server" /></td>
      <td id="tdBankName" runat="server"></td>
      <td id="tdBusDt" runat="server"></td>
      <td id="tdPrdDesc" runat="server"></td>
    </tr>
    <tr><td id="tdMenuPath" runat="server" colspan="4"></td></tr>
  </table>
  <div>
    <input type="button" id="BtnParent" runat="server" value="Up" />
    <input type="button" id="BtnClose" runat="server" value="Close" />
    <input type="button" id="BtnHome" runat="server" value="Home" onclick="FnLinkUp('/UI_login.aspx')" />
    <input type="button" id="BtnLogout" runat="server" value="Logout" onclick="FnLinkUp('/UI_login.aspx?SignOut=Y')" />
    <input type="button" id="BtnExit" runat="server" value="Exit" onclick="window.close()" />
    Get it: <input type="text" id="txtGetIt" runat="server" size="12" />
    <input type="button" id="btnGetIt" runat="server" value="Go" />
  </div>
  <div id="divToolbar"></div>
  <asp:Xml ID="Xml1" runat="server" />
  <asp:Xml ID="Xml2" runat="server" />
  <h3><asp:Label ID="LTXTPGCaption" runat="server" Text="InwardClearingScreen" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- key fields: branch, business date, batch -->
  <div id="divKeyF" runat="server">
    <table>
      <tr><td><asp:Label ID="LTXTBrId" runat="server" Text="BrId" /></td>
          <td><tt:TTtext ID="TXTBrId" runat="server" /> <input type="button" id="TTFTXTBrId" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDBusnsDt_TEXT" runat="server" Text="BusnsDt" /></td>
          <td><td:TTDateWeb ID="TTDBusnsDt" runat="server" /> <asp:Label ID="VTTDBusnsDt_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBatchID" runat="server" Text="BatchID" /></td>
          <td><tt:TTtext ID="TXTBatchID" runat="server" /> <input type="button" id="TTFTXTBatchID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBatchID" runat="server" /></td></tr>
    </table>
  </div>

  <!-- detail fields -->
  <div id="divDet" runat="server">
    <h4><asp:Label ID="LTXTGN_ClearingEntry" runat="server" Text="ClearingEntry" /></h4>
    <table>
      <tr><td><asp:Label ID="LTXTAcctBrID" runat="server" Text="AcctBrID" /></td>
          <td><tt:TTtext ID="TXTAcctBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctPrID" runat="server" Text="AcctPrID" /></td>
          <td><tt:TTtext ID="TXTAcctPrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctID" runat="server" Text="AcctID" /></td>
          <td><tt:TTtext ID="TXTAcctID" runat="server" /></td></tr>
    </table>

    <!-- inward instruments of the batch (first table of the grid XML, ITEMDET).
         No paging: FnGridUpdate matches datagrid1.Items(i) to ITEMDET.Rows(i).
         Cell indexes used by the code: 0 row id, 1 Dropdownlist2, 3 Textbox1, 4 Fetch,
         5 AcctBrID, 6 AcctPrID, 7 AcctID, 8 account name, 9 BtnAcct (AcctDetl), 10 CheckBox2,
         12 InstrNo, 13 InstrDate, 15 Favouring. -->
    <div id="Div1">
      <asp:DataGrid ID="datagrid1" runat="server" AutoGenerateColumns="False">
        <Columns>
          <asp:BoundColumn DataField="RowID" HeaderText="Row" />
          <asp:TemplateColumn HeaderText="Option">
            <ItemTemplate><asp:DropDownList ID="Dropdownlist2" runat="server" /></ItemTemplate>
          </asp:TemplateColumn>
          <asp:BoundColumn DataField="BatchID" HeaderText="Batch ID" />
          <asp:TemplateColumn HeaderText="Entry">
            <ItemTemplate><asp:TextBox ID="Textbox1" runat="server" /></ItemTemplate>
          </asp:TemplateColumn>
          <asp:ButtonColumn CommandName="Fetch" Text="Fetch" HeaderText="Account look-up" />
          <asp:BoundColumn DataField="AcctBrID" HeaderText="Account branch" />
          <asp:BoundColumn DataField="AcctPrID" HeaderText="Account product" />
          <asp:BoundColumn DataField="AcctID" HeaderText="Account ID" />
          <asp:BoundColumn DataField="ApplntLName" HeaderText="Account name" />
          <asp:TemplateColumn HeaderText="Account details">
            <ItemTemplate><asp:Button ID="BtnAcct" runat="server" CommandName="AcctDetl" Text="Details" /></ItemTemplate>
          </asp:TemplateColumn>
          <asp:TemplateColumn HeaderText="Waive other bank charges">
            <ItemTemplate><asp:CheckBox ID="CheckBox2" runat="server" /></ItemTemplate>
          </asp:TemplateColumn>
          <asp:BoundColumn DataField="TxnAmount" HeaderText="Amount" />
          <asp:BoundColumn DataField="InstrNo" HeaderText="Instrument no" />
          <asp:BoundColumn DataField="InstrDate" HeaderText="Instrument date" />
          <asp:BoundColumn DataField="DrawBankCode" HeaderText="Bank code" />
          <asp:BoundColumn DataField="Favouring" HeaderText="Favouring" />
          <asp:BoundColumn DataField="DrawBankBranchCode" HeaderText="Bank branch code" />
          <asp:BoundColumn DataField="InstrStat" HeaderText="Status" />
          <asp:BoundColumn DataField="BrID" HeaderText="Branch ID" />
          <asp:BoundColumn DataField="BusnsDt" HeaderText="Business date" />
        </Columns>
      </asp:DataGrid>
    </div>
    <!-- paging buttons of the template; the grid does not page (see above) -->
    <div style="display:none">
      <asp:Button ID="Button1" runat="server" Text="Set" />
      <asp:Button ID="Button2" runat="server" Text="Go" />
    </div>
  </div>

  <!-- status bar -->
  <table>
    <tr>
      <td id="sbRecStatus" runat="server"></td>
      <td id="sbRecModifiedStatus" runat="server"></td>
      <td id="sbModifiedBy" runat="server"></td>
      <td id="sbModifiedDate" runat="server"></td>
      <td id="sbUsrPnl" runat="server"></td>
      <td id="sbDatePnl" runat="server"></td>
      <td id="sbOprTag" runat="server"></td>
      <td><asp:Label ID="sbProcess" runat="server" /></td>
    </tr>
  </table>
</form>
</body>
</html>
