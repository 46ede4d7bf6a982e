<%@ Page Inherits="WELNONO.UL_OWClrEntry_Add" EnableEventValidation="false" %>
<!DOCTYPE html>
<html>
<head>
  <title>Outward Clearing Entry</title>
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
  <input type="hidden" id="HDNDynTlBrChange" runat="server" />
  <input type="hidden" id="HDN_URL" runat="server" />
  <input type="hidden" id="HDNDisableAll" runat="server" />
  <input type="hidden" id="HDNRownum" runat="server" />
  <input type="hidden" id="HdnSubBatchID" runat="server" />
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
  <h3><asp:Label ID="LTXTPGCaption" runat="server" Text="OutwardClearEntry" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- key fields -->
  <div id="divKeyF" runat="server">
    <table>
      <tr><td><asp:Label ID="LTTDLodgementdate_TEXT" runat="server" Text="Lodgementdate" /></td>
          <td><td:TTDateWeb ID="TTDLodgementdate" runat="server" /> <asp:Label ID="VTTDLodgementdate_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOType" runat="server" Text="Type" /></td>
          <td><asp:DropDownList ID="CBOType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBrID" runat="server" Text="Branch ID" /></td>
          <td><tt:TTtext ID="TXTBrID" runat="server" /> <input type="button" id="TTFTXTBrID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBatchID" runat="server" Text="BatchID" /></td>
          <td><tt:TTtext ID="TXTBatchID" runat="server" /> <asp:Label ID="VTXTBatchID" runat="server" /></td></tr>
    </table>
  </div>

  <!-- detail fields -->
  <div id="divDet" runat="server">
    <table>
      <tr><td><asp:Label ID="SubBatchID" runat="server" Text="Sub Batch ID" /></td>
          <td><asp:TextBox ID="TXTSubBatchID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTPrdID" runat="server" Text="Product ID" /></td>
          <td><tt:TTtext ID="TXTPrdID" runat="server" /> <input type="button" id="TTFTXTPrdID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTPrdID" runat="server" /> <asp:Label ID="VTXTPrdId" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctID" runat="server" Text="Account ID" /></td>
          <td><tt:TTtext ID="TXTAcctID" runat="server" /> <input type="button" id="TTFTXTAcctID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTAcctID" runat="server" /> <asp:Label ID="VTXTAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBatchTotalAmount" runat="server" Text="BatchTotalAmount" /></td>
          <td><tt:TTtext ID="TXTBatchTotalAmount" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOInstrType" runat="server" Text="Instrument Type" /></td>
          <td><asp:DropDownList ID="CBOInstrType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTInstrNo" runat="server" Text="Instrument No" /></td>
          <td><tt:TTtext ID="TXTInstrNo" runat="server" /> <asp:Label ID="VTXTInstrNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDIssueDate_TEXT" runat="server" Text="Instrument Date" /></td>
          <td><td:TTDateWeb ID="TTDIssueDate" runat="server" /> <asp:Label ID="VTTDIssueDate_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTTxnAmount" runat="server" Text="Amount" /></td>
          <td><tt:TTtext ID="TXTTxnAmount" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTDrawBankCode" runat="server" Text="BankCode" /></td>
          <td><tt:TTtext ID="TXTDrawBankCode" runat="server" /> <input type="button" id="TTFTXTDrawBankCode" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTDrawBankCode" runat="server" /> <asp:Label ID="VTXTDrawBankCode" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTDrawBankBranchCode" runat="server" Text="BankBranchCode" /></td>
          <td><tt:TTtext ID="TXTDrawBankBranchCode" runat="server" /> <input type="button" id="TTFTXTDrawBankBranchCode" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTDrawBankBranchCode" runat="server" /> <asp:Label ID="VTXTDrawBankBranchCode" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTDrawername" runat="server" Text="Name" /></td>
          <td><tt:TTtext ID="TXTDrawername" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LBTNAddToGrid" runat="server" /></td>
          <td><input type="button" id="BTNAddToGrid" runat="server" value="Add" />
              <input type="button" id="BTNUpdGrd" runat="server" value="Update" /> <asp:Label ID="VBTNAddToGrid" runat="server" /></td></tr>
    </table>

    <!-- cheques of the batch -->
    <div id="Div1" runat="server">
      <asp:DataGrid ID="datagrid1" runat="server" OnItemCommand="datagrid1_RowCommand" AutoGenerateColumns="False" AllowPaging="True" PageSize="5">
        <Columns>
          <asp:ButtonColumn CommandName="Select" Text="Select" />
          <asp:BoundColumn DataField="Rownum" HeaderText="Row" />
          <asp:BoundColumn DataField="Lodgementdate" HeaderText="Lodgement date" />
          <asp:BoundColumn DataField="BatchID" HeaderText="Batch ID" />
          <asp:BoundColumn DataField="PrdID" HeaderText="Product ID" />
          <asp:BoundColumn DataField="AcctID" HeaderText="Account ID" />
          <asp:BoundColumn DataField="DAcctID" HeaderText="Account name" />
          <asp:BoundColumn DataField="TxnAmount" HeaderText="Amount" />
          <asp:BoundColumn DataField="InstrType" HeaderText="Instrument type" />
          <asp:BoundColumn DataField="InstrNo" HeaderText="Instrument no" />
          <asp:BoundColumn DataField="IssueDate" HeaderText="Instrument date" />
          <asp:BoundColumn DataField="SubBatchID" HeaderText="Sub batch" />
          <asp:BoundColumn DataField="BatchTotalAmount" HeaderText="Batch total" />
          <asp:BoundColumn DataField="DrawBankCode" HeaderText="Bank code" />
          <asp:BoundColumn DataField="DrawBankBranchCode" HeaderText="Bank branch code" />
          <asp:BoundColumn DataField="Drawername" HeaderText="Name" />
        </Columns>
      </asp:DataGrid>
    </div>
    <table>
      <tr><td><asp:Label ID="Label1" runat="server" Text="Rows per page" /></td>
          <td><asp:TextBox ID="TextBox1" runat="server" Columns="4" /> <asp:Button ID="Button1" runat="server" Text="Set" /></td></tr>
      <tr><td><asp:Label ID="Label2" runat="server" Text="Page (from 0)" /></td>
          <td><asp:TextBox ID="TextBox2" runat="server" Columns="4" /> <asp:Label ID="Label3" runat="server" />
              <asp:Button ID="Button2" runat="server" Text="Go" /> <asp:Label ID="RecordCount" runat="server" /></td></tr>
    </table>
    <div style="display:none">
      <asp:Button ID="Button3" runat="server" Text="Button3" />
      <asp:Button ID="Button4" runat="server" Text="Button4" />
      <asp:Button ID="Button5" runat="server" Text="Button5" />
      <asp:Button ID="Button6" runat="server" Text="Button6" />
    </div>
    <table>
      <tr><td><asp:Label ID="LTXTTotamt" runat="server" Text="Total Amount" /></td>
          <td><tt:TTtext ID="TXTTotamt" runat="server" /></td></tr>
    </table>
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
