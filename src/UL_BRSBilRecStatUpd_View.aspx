<%@ Page Inherits="WELNONO.UL_BRSBilRecStatUpd_View" EnableEventValidation="false" %>
<%@ Register TagPrefix="uc" TagName="Grid" Src="~/Grid.ascx" %>
<!DOCTYPE html>
<html>
<head>
  <title>Bills Receivable Status Updation - View</title>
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
  <input type="hidden" id="HDNOpBrId" runat="server" />
  <input type="hidden" id="HDNMultiSelect" runat="server" />
  <input type="hidden" id="HDNTransDate" runat="server" />
  <input type="hidden" id="HDNRealAmt" runat="server" />
  <input type="hidden" id="HDNhdnaccdet" runat="server" />
  <input type="hidden" id="HDNBRDID" runat="server" />
  <input type="hidden" id="HDNNetTransAmt" runat="server" />
  <input type="hidden" id="HDNBRDID_BRS_tInstrAcctLink" runat="server" />
  <!-- hidden postback buttons -->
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
  <h3><asp:Label ID="LTXTPGCaption" runat="server" Text="Bills Receivable Status Updation" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- key fields -->
  <div id="divKeyF" runat="server">
    <table>
      <tr><td><asp:Label ID="LTXTBrID" runat="server" Text="Branch ID" /></td>
          <td><tt:TTtext ID="TXTBrID" runat="server" /> <input type="button" id="TTFTXTBrID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBrID" runat="server" /> <asp:Label ID="VTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBRSPrdId" runat="server" Text="BRS ProductID" /></td>
          <td><tt:TTtext ID="TXTBRSPrdId" runat="server" /> <input type="button" id="TTFTXTBRSPrdId" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBRSPrdId" runat="server" /> <asp:Label ID="VTXTBRSPrdId" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBRSAcctID" runat="server" Text="BRS Account ID" /></td>
          <td><tt:TTtext ID="TXTBRSAcctID" runat="server" /> <input type="button" id="TTFTXTBRSAcctID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBRSAcctID" runat="server" /> <asp:Label ID="VTXTBRSAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDUptoDate_TEXT" runat="server" Text="UptoDate" /></td>
          <td><td:TTDateWeb ID="TTDUptoDate" runat="server" /> <asp:Label ID="VTTDUptoDate_TEXT" runat="server" /></td></tr>
    </table>
  </div>

  <!-- detail fields (read-only in view) -->
  <div id="divDet" runat="server">
    <table>
      <tr><td><asp:Label ID="LVLBSelect" runat="server" Text="Select Records" /></td>
          <td><asp:TextBox ID="VLBSelect" runat="server" /></td></tr>
    </table>

    <!-- the updated bills (TBLCONTROL.GrdStatUpd_GrdXml) -->
    <uc:Grid ID="GRDGrdStatUpd" runat="server" />
    <input type="button" id="btnAddToGRDGrdStatUpd" runat="server" value="Add" /> <asp:Label ID="VGRDGrdStatUpd" runat="server" />

    <h4><asp:Label ID="LTXTGN_InstrumentDetails" runat="server" Text="InstrumentDetails" /></h4>
    <table>
      <tr><td><asp:Label ID="LVLBInstrNo" runat="server" Text="Instrument No" /></td>
          <td><asp:TextBox ID="VLBInstrNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstrTypCd" runat="server" Text="Instrument Type" /></td>
          <td><asp:TextBox ID="VLBInstrTypCd" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDrawnBnk" runat="server" Text="Drawn Bank" /></td>
          <td><asp:TextBox ID="VLBDrawnBnk" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDrawnBr" runat="server" Text="Drawn Branch" /></td>
          <td><asp:TextBox ID="VLBDrawnBr" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstrAmt" runat="server" Text="Instrument Amount" /></td>
          <td><asp:TextBox ID="VLBInstrAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstrDepDt" runat="server" Text="Deposit Date" /></td>
          <td><asp:TextBox ID="VLBInstrDepDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstrStat" runat="server" Text="Instrument Status" /></td>
          <td><asp:TextBox ID="VLBInstrStat" runat="server" /> <asp:Label ID="VVLBInstrStat" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstrStatDt" runat="server" Text="Instrument status Date" /></td>
          <td><asp:TextBox ID="VLBInstrStatDt" runat="server" /> <asp:Label ID="VVLBInstrStatDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstrRealzAmt" runat="server" Text="InstrRealzAmt" /></td>
          <td><asp:TextBox ID="VLBInstrRealzAmt" runat="server" /> <asp:Label ID="VVLBInstrRealzAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBCommAmt" runat="server" Text="Commission Amount" /></td>
          <td><asp:TextBox ID="VLBCommAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBOthBnkChrg" runat="server" Text="Other Bank Charges" /></td>
          <td><asp:TextBox ID="VLBOthBnkChrg" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBWaiveOthBnkChrg" runat="server" Text="WaiveOthBnkChrg" /></td>
          <td><asp:TextBox ID="VLBWaiveOthBnkChrg" runat="server" /></td></tr>
    </table>

    <!-- account split (grid XML table ITEMDET) -->
    <h4><asp:Label ID="LTXTGN_AccountDetails" runat="server" Text="AccountDetails" /></h4>
    <uc:Grid ID="GRDGrdActDet" runat="server" />
    <input type="button" id="btnAddToGRDGrdActDet" runat="server" value="Add" /> <asp:Label ID="VGRDGrdActDet" runat="server" />
    <table>
      <tr><td><asp:Label ID="LVLBBRID_BRS_tInstrAcctLink" runat="server" Text="Branch ID" /></td>
          <td><asp:TextBox ID="VLBBRID_BRS_tInstrAcctLink" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPRDID" runat="server" Text="Product ID" /></td>
          <td><asp:TextBox ID="VLBPRDID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAcctID" runat="server" Text="Account ID" /></td>
          <td><asp:TextBox ID="VLBAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAMT" runat="server" Text="Amount" /></td>
          <td><asp:TextBox ID="VLBAMT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBOprtnID" runat="server" Text="Operation ID" /></td>
          <td><asp:TextBox ID="VLBOprtnID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAcctRealzAmt" runat="server" Text="AcctRealzAmt" /></td>
          <td><asp:TextBox ID="VLBAcctRealzAmt" runat="server" /> <asp:Label ID="VVLBAcctRealzAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LMULRemarks" runat="server" Text="Remarks" /></td>
          <td><asp:TextBox ID="MULRemarks" runat="server" TextMode="MultiLine" Rows="2" /></td></tr>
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
