<%@ Page Inherits="WELNONO.UL_BRSBillsDepDetails_Add" EnableEventValidation="false" %>
<%@ Register TagPrefix="uc" TagName="Grid" Src="~/Grid.ascx" %>
<!DOCTYPE html>
<html>
<head>
  <title>Bills Deposit Details</title>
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
  <input type="hidden" id="hdnGrdRecStatus" runat="server" />
  <input type="hidden" id="HDNBRDID_BRS_tInstrAcctLink" runat="server" />
  <input type="hidden" id="HDNGrdValid" runat="server" />
  <input type="hidden" id="HDNhdnaccdet" runat="server" />
  <input type="hidden" id="HDNMultiSelect" runat="server" />
  <input type="hidden" id="HDNOpBrId" runat="server" />
  <input type="hidden" id="HDNRealAmt" runat="server" />
  <input type="hidden" id="HDNTransDate" runat="server" />
  <input type="hidden" id="HDNOptntag" runat="server" />
  <input type="hidden" id="Hidden1" runat="server" />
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
  <h3><asp:Label ID="LTXTPGCaption" runat="server" Text="Bills Deposit Details" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- key fields: branch and dates -->
  <div id="divKeyF" runat="server">
    <table>
      <tr><td><asp:Label ID="LTXTBrID" runat="server" Text="Branch ID" /></td>
          <td><tt:TTtext ID="TXTBrID" runat="server" /> <input type="button" id="TTFTXTBrID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBrID" runat="server" /> <asp:Label ID="VTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDUptoDate_TEXT" runat="server" Text="Cheques Dated Upto" /></td>
          <td><td:TTDateWeb ID="TTDUptoDate" runat="server" /> <asp:Label ID="VTTDUptoDate_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDDtOfDep_TEXT" runat="server" Text="Date Of Deposit" /></td>
          <td><td:TTDateWeb ID="TTDDtOfDep" runat="server" /> <asp:Label ID="VTTDDtOfDep_TEXT" runat="server" /></td></tr>
    </table>
  </div>

  <!-- detail fields: control totals and the cheques -->
  <div id="divDet" runat="server">
    <table>
      <tr><td><asp:Label ID="LCBODeposited" runat="server" Text="Deposited" /></td>
          <td><asp:DropDownList ID="CBODeposited" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNTotalChequeAmount" runat="server" Text="Total Cheque Amount" /></td>
          <td><tt:TTtext ID="TTNTotalChequeAmount" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNToChequeNo" runat="server" Text="No of Cheque's" /></td>
          <td><tt:TTtext ID="TTNToChequeNo" runat="server" /></td></tr>
    </table>

    <!-- receivable cheques dated up to the date (grid XML table "Table").
         Cell indexes used by the code: 0 BRDID (FnGridUpdate), 5 Dropdownlist2 (bank deposited with,
         list BRSCODE, filled per row by datagrid1_ItemDataBound). Paging by Button1/Button2 only. -->
    <div id="Div1">
      <asp:DataGrid ID="datagrid1" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="50">
        <PagerStyle Visible="False" />
        <Columns>
          <asp:BoundColumn DataField="BRDID" HeaderText="BRDID" />
          <asp:BoundColumn DataField="InstrNo" HeaderText="Instrument No" />
          <asp:BoundColumn DataField="InstrDt" HeaderText="Cheque Date" />
          <asp:BoundColumn DataField="DrawnBnk" HeaderText="Drawn On" />
          <asp:BoundColumn DataField="InstrAmt" HeaderText="Amount" />
          <asp:TemplateColumn HeaderText="Deposited">
            <ItemTemplate><asp:DropDownList ID="Dropdownlist2" runat="server" /></ItemTemplate>
          </asp:TemplateColumn>
          <asp:BoundColumn DataField="BrID" HeaderText="Branch ID" />
        </Columns>
      </asp:DataGrid>
    </div>
    <table>
      <tr><td><asp:Label ID="Label7" runat="server" Text="Rows per page" /></td>
          <td><asp:TextBox ID="TextBox1" runat="server" Columns="4" /> <asp:Button ID="Button1" runat="server" Text="Set" /></td></tr>
      <tr><td><asp:Label ID="Label8" runat="server" Text="Page (from 0)" /></td>
          <td><asp:TextBox ID="TextBox2" runat="server" Columns="4" /> <asp:Label ID="Label9" runat="server" />
              <asp:Button ID="Button2" runat="server" Text="Go" /> <asp:Label ID="RecordCount" runat="server" /></td></tr>
      <tr><td></td>
          <td><asp:Button ID="Button3" runat="server" Text="Update grid" /></td></tr>
    </table>

    <!-- fields of the page template that this screen does not show -->
    <div style="display:none">
      <asp:Label ID="LTXTBRSPrdId" runat="server" Text="Bank" />
      <tt:TTtext ID="TXTBRSPrdId" runat="server" /> <input type="button" id="TTFTXTBRSPrdId" runat="server" value="..." class="find" />
      <asp:TextBox ID="DTXTBRSPrdId" runat="server" /> <asp:Label ID="VTXTBRSPrdId" runat="server" />
      <asp:Label ID="LTXTBRSAcctID" runat="server" Text="Account" />
      <tt:TTtext ID="TXTBRSAcctID" runat="server" /> <input type="button" id="TTFTXTBRSAcctID" runat="server" value="..." class="find" />
      <asp:TextBox ID="DTXTBRSAcctID" runat="server" /> <asp:Label ID="VTXTBRSAcctID" runat="server" />
      <asp:Label ID="LTXTSelect" runat="server" Text="Select Records" />
      <tt:TTtext ID="TXTSelect" runat="server" /> <input type="button" id="TTFTXTSelect" runat="server" value="..." class="find" />
      <asp:Label ID="LTXTGN_InstrumentDetails" runat="server" Text="InstrumentDetails" />
      <asp:Label ID="LLBLInstrNo" runat="server" Text="Instrument No" /> <asp:TextBox ID="LBLInstrNo" runat="server" />
      <asp:Label ID="LLBLBRDID" runat="server" Text="BRDID" /> <asp:TextBox ID="LBLBRDID" runat="server" />
      <asp:Label ID="LLBLInstrAmt" runat="server" Text="Instrument Amount" /> <asp:TextBox ID="LBLInstrAmt" runat="server" />
      <asp:Label ID="LLBLInstrDepDt" runat="server" Text="Deposit Date" /> <asp:TextBox ID="LBLInstrDepDt" runat="server" />
      <asp:Label ID="LLBLInstrDt" runat="server" Text="Instrument Date" /> <asp:TextBox ID="LBLInstrDt" runat="server" />
      <asp:Label ID="TTDInstrDt" runat="server" /> <asp:TextBox ID="LBLTTDInstrDt" runat="server" />
      <asp:TextBox ID="LBLChqDt" runat="server" /> <asp:TextBox ID="LBLDrawnon" runat="server" />
      <asp:Label ID="LLBLDrawnBnk" runat="server" Text="Drawn Bank" /> <asp:TextBox ID="LBLDrawnBnk" runat="server" />
      <asp:Label ID="LLBLDrawnBr" runat="server" Text="Drawn Branch" /> <asp:TextBox ID="LBLDrawnBr" runat="server" />
      <asp:Label ID="LLBLOthBnkChrg" runat="server" Text="Other Bank Charges" /> <asp:TextBox ID="LBLOthBnkChrg" runat="server" />
      <asp:Label ID="LCHKWaiveOthBnkChrg" runat="server" Text="Waive" /> <asp:CheckBox ID="CHKWaiveOthBnkChrg" runat="server" />
      <asp:Label ID="LCBOInstrStat" runat="server" Text="Instrument Status" /> <asp:DropDownList ID="CBOInstrStat" runat="server" />
      <asp:Label ID="VCBOInstrStat" runat="server" />
      <asp:Label ID="LTTDInstrStatDt_TEXT" runat="server" Text="Status Date" /> <td:TTDateWeb ID="TTDInstrStatDt" runat="server" />
      <asp:Label ID="VTTDInstrStatDt_TEXT" runat="server" />
      <asp:Label ID="LTTNCommAmt" runat="server" Text="Commission" /> <tt:TTtext ID="TTNCommAmt" runat="server" />
      <asp:Label ID="LTTNInstrRealzAmt" runat="server" Text="Realised Amount" /> <tt:TTtext ID="TTNInstrRealzAmt" runat="server" />
      <asp:Label ID="VTTNInstrRealzAmt" runat="server" />
      <asp:Label ID="VHDNGrdValid" runat="server" />
      <uc:Grid ID="GRDGrdStatUpd" runat="server" /> <asp:Label ID="VGRDGrdStatUpd" runat="server" />
      <input type="button" id="btnAddToGRDGrdStatUpd" runat="server" value="Add" />
      <asp:Label ID="LTXTGN_AccountDetails" runat="server" Text="AccountDetails" />
      <asp:Label ID="LLBLBRID_BRS_tInstrAcctLink" runat="server" Text="Branch ID" /> <asp:TextBox ID="LBLBRID_BRS_tInstrAcctLink" runat="server" />
      <asp:Label ID="LLBLPRDID" runat="server" Text="Product ID" /> <asp:TextBox ID="LBLPRDID" runat="server" />
      <asp:Label ID="LLBLAcctID" runat="server" Text="Account ID" /> <asp:TextBox ID="LBLAcctID" runat="server" />
      <asp:Label ID="LLBLAMT" runat="server" Text="Amount" /> <asp:TextBox ID="LBLAMT" runat="server" />
      <asp:Label ID="LLBLOprtnID" runat="server" Text="Operation ID" /> <asp:TextBox ID="LBLOprtnID" runat="server" />
      <asp:Label ID="LTTNAcctRealzAmt" runat="server" Text="AcctRealzAmt" /> <tt:TTtext ID="TTNAcctRealzAmt" runat="server" />
      <asp:Label ID="VTTNAcctRealzAmt" runat="server" />
      <asp:Label ID="LMULRemarks" runat="server" Text="Remarks" /> <asp:TextBox ID="MULRemarks" runat="server" TextMode="MultiLine" />
      <uc:Grid ID="GRDGrdActDet" runat="server" /> <asp:Label ID="VGRDGrdActDet" runat="server" />
      <input type="button" id="btnAddToGRDGrdActDet" runat="server" value="Add" />
      <asp:Button ID="Button4" runat="server" Text="Button4" />
      <asp:Button ID="Button5" runat="server" Text="Button5" />
      <asp:Button ID="Button6" runat="server" Text="Button6" />
      <asp:Button ID="Button7" runat="server" Text="Button7" />
      <asp:Button ID="Button8" runat="server" Text="Button8" />
      <asp:Button ID="Button9" runat="server" Text="Button9" />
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
