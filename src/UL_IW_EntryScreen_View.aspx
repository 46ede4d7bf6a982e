<%@ Page Inherits="WELNONO.UL_IW_EntryScreen_Add" EnableEventValidation="false" %>
<!DOCTYPE html>
<html>
<head>
  <title>Inward Entry Screen</title>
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
  <input type="hidden" id="HDNRownum" runat="server" />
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
  <h3><asp:Label ID="LTXTPGCaption" runat="server" Text="Inward Entry Screen" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- key fields: the lodgement batch -->
  <div id="divKeyF" runat="server">
    <table>
      <tr><td><asp:Label ID="LTTDLodgementDate_TEXT" runat="server" Text="LodgementDate" /></td>
          <td><td:TTDateWeb ID="TTDLodgementDate" runat="server" /> <asp:Label ID="VTTDLodgementDate_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBrId" runat="server" Text="BranchID" /></td>
          <td><tt:TTtext ID="TXTBrId" runat="server" /> <input type="button" id="TTFTXTBrId" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBrID" runat="server" /> <asp:Label ID="VTXTBRID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBatchID" runat="server" Text="BatchID" /></td>
          <td><tt:TTtext ID="TXTBatchID" runat="server" /> <input type="button" id="TTFTXTBatchID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBatchID" runat="server" /> <asp:Label ID="VTXTBatchID" runat="server" /></td></tr>
    </table>
  </div>

  <!-- instrument fields -->
  <div id="divDet" runat="server">
    <asp:Label ID="LTXTGN_ClearingEntry" runat="server" Text="Instrument" />
    <table>
      <tr><td><asp:Label ID="LTXTInstrNo" runat="server" Text="InstrumentNo" /></td>
          <td><tt:TTtext ID="TXTInstrNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDInstrDate_TEXT" runat="server" Text="InstrumentDate" /></td>
          <td><td:TTDateWeb ID="TTDInstrDate" runat="server" /> <asp:Label ID="VTTDInstrDate_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTTxnAmount" runat="server" Text="TxnAmount" /></td>
          <td><tt:TTtext ID="TXTTxnAmount" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTDrawBankCode" runat="server" Text="BankCode" /></td>
          <td><tt:TTtext ID="TXTDrawBankCode" runat="server" /> <input type="button" id="TTFTXTDrawBankCode" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTDrawBankCode" runat="server" /> <asp:Label ID="VTXTDrawBankCode" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTDrawBankBranchCode" runat="server" Text="BankBranchCode" /></td>
          <td><tt:TTtext ID="TXTDrawBankBranchCode" runat="server" /> <input type="button" id="TTFTXTDrawBankBranchCode" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTDrawBankBranchCode" runat="server" /> <asp:Label ID="VTXTDrawBankBranchCode" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctBrID" runat="server" Text="AcctBrID" /></td>
          <td><tt:TTtext ID="TXTAcctBrID" runat="server" /> <input type="button" id="TTFTXTAcctBrID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTAcctBrID" runat="server" /> <asp:Label ID="VTXTAcctBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTFavouring" runat="server" Text="Favouring" /></td>
          <td><tt:TTtext ID="TXTFavouring" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctPrID" runat="server" Text="AcctPrID" /></td>
          <td><tt:TTtext ID="TXTAcctPrID" runat="server" /> <input type="button" id="TTFTXTAcctPrID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTAcctPrID" runat="server" /> <asp:Label ID="VTXTAcctPrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctID" runat="server" Text="AccountID" /></td>
          <td><tt:TTtext ID="TXTAcctID" runat="server" /> <input type="button" id="TTFTXTAcctID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTAcctID" runat="server" /> <asp:Label ID="VTXTAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTFileSNo" runat="server" Text="FileSNo" /></td>
          <td><tt:TTtext ID="TXTFileSNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTFileBatchNo" runat="server" Text="FileBatchNo" /></td>
          <td><tt:TTtext ID="TXTFileBatchNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTFileSortCode" runat="server" Text="FileSortCode" /></td>
          <td><tt:TTtext ID="TXTFileSortCode" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTFileTC" runat="server" Text="FileTC" /></td>
          <td><tt:TTtext ID="TXTFileTC" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LBTNAddToGrid" runat="server" /></td>
          <td><input type="button" id="BTNAddToGrid" runat="server" value="Add" />
              <input type="button" id="BTNUpdGrd" runat="server" value="Update" /> <asp:Label ID="VBTNAddToGrid" runat="server" /></td></tr>
    </table>

    <!-- instruments of the batch; the footer shows the total of the page's amounts (cell 10) -->
    <div id="Div1" runat="server">
      <asp:DataGrid ID="DataGrid1" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="5" ShowFooter="True"
          OnPageIndexChanged="DataGrid1_PageIndexChanged" OnSelectedIndexChanged="DataGrid1_SelectedIndexChanged" OnItemDataBound="DataGrid1_ComputeSum">
        <Columns>
          <asp:ButtonColumn CommandName="Select" Text="Select" />
          <asp:BoundColumn DataField="Rownum" HeaderText="Row" />
          <asp:BoundColumn DataField="LodgementDate" HeaderText="Lodgement date" />
          <asp:BoundColumn DataField="BatchID" HeaderText="Batch ID" />
          <asp:BoundColumn DataField="AcctBrID" HeaderText="Account branch" />
          <asp:BoundColumn DataField="AcctPrID" HeaderText="Account product" />
          <asp:BoundColumn DataField="AcctID" HeaderText="Account ID" />
          <asp:BoundColumn DataField="DAcctID" HeaderText="Account name" />
          <asp:BoundColumn DataField="InstrNo" HeaderText="Instrument no" />
          <asp:BoundColumn DataField="InstrDate" HeaderText="Instrument date" />
          <asp:BoundColumn DataField="TxnAmount" HeaderText="Amount" />
          <asp:BoundColumn DataField="Favouring" HeaderText="Favouring" />
          <asp:BoundColumn DataField="DrawBankCode" HeaderText="Bank code" />
          <asp:BoundColumn DataField="DrawBankBranchCode" HeaderText="Bank branch code" />
          <asp:BoundColumn DataField="FileSNo" HeaderText="File S.No" />
          <asp:BoundColumn DataField="FileBatchNo" HeaderText="File batch no" />
          <asp:BoundColumn DataField="FileSortCode" HeaderText="File sort code" />
          <asp:BoundColumn DataField="FileTC" HeaderText="File TC" />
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
    <div id="Div2" runat="server" style="display:none">
      <asp:Button ID="Button3" runat="server" Text="Button3" />
      <asp:Button ID="Button4" runat="server" Text="Button4" />
      <asp:Button ID="Button5" runat="server" Text="Button5" />
      <asp:Button ID="Button6" runat="server" Text="Button6" />
      <input type="button" id="Button9" runat="server" value="Button9" />
      <asp:Label ID="Label4" runat="server" /> <tt:TTtext ID="Tttext1" runat="server" />
      <asp:Label ID="Label5" runat="server" /> <tt:TTtext ID="Tttext2" runat="server" />
      <asp:Label ID="Label6" runat="server" /> <tt:TTtext ID="Tttext3" runat="server" />
      <asp:Label ID="Label7" runat="server" /> <asp:TextBox ID="Textbox3" runat="server" />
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
