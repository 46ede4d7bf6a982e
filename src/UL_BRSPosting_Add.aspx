<%@ Page Inherits="WELNONO.UL_BRSPosting_Add" EnableEventValidation="false" %>
<%@ Register TagPrefix="uc" TagName="Grid" Src="~/Grid.ascx" %>
<!DOCTYPE html>
<html>
<head>
  <title>BRS Posting</title>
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
  <input type="hidden" id="hdnGrdRecStatus" runat="server" />
  <!-- hidden values of the posting (journal number and the operation that posts it) -->
  <input type="hidden" id="HDNJVNo" runat="server" />
  <input type="hidden" id="HDNBRDID" runat="server" />
  <input type="hidden" id="HDNhdnaccdet" runat="server" />
  <input type="hidden" id="HDNMultiSelect" runat="server" />
  <input type="hidden" id="HDNOprBrID" runat="server" />
  <input type="hidden" id="HDNOprType" runat="server" />
  <input type="hidden" id="HDNOptnID" runat="server" />
  <input type="hidden" id="HDNOptnName" runat="server" />
  <input type="hidden" id="HDNOptnType" runat="server" />
  <input type="hidden" id="HDNPrdType" runat="server" />
  <input type="hidden" id="HDNOprtngBrID" runat="server" />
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
  <h3><asp:Label ID="LTXTPGCaption" runat="server" Text="BRS Posting" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- key fields: the BRS account, the business date and the bills to post -->
  <div id="divKeyF" runat="server">
    <table>
      <tr><td><asp:Label ID="LTXTBrID" runat="server" Text="Branch ID" /></td>
          <td><tt:TTtext ID="TXTBrID" runat="server" /> <input type="button" id="TTFTXTBrID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBrID" runat="server" /> <asp:Label ID="VTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBRSPrdId" runat="server" Text="BRS Product ID" /></td>
          <td><tt:TTtext ID="TXTBRSPrdId" runat="server" /> <input type="button" id="TTFTXTBRSPrdId" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBRSPrdId" runat="server" /> <asp:Label ID="VTXTBRSPrdId" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBRSAcctID" runat="server" Text="BRS Account ID" /></td>
          <td><tt:TTtext ID="TXTBRSAcctID" runat="server" /> <input type="button" id="TTFTXTBRSAcctID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBRSAcctID" runat="server" /> <asp:Label ID="VTXTBRSAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDInstrDepDt_TEXT" runat="server" Text="Busn Date" /></td>
          <td><td:TTDateWeb ID="TTDInstrDepDt" runat="server" /> <asp:Label ID="VTTDInstrDepDt_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTSelect" runat="server" Text="Select Records" /></td>
          <td><tt:TTtext ID="TXTSelect" runat="server" /> <input type="button" id="TTFTXTSelect" runat="server" value="..." class="find" /></td></tr>
    </table>
    <!-- realised bills of the account (grid XML in TBLCONTROL.GrdStatUpd_GrdXml) -->
    <uc:Grid ID="GRDGrdStatUpd" runat="server" />
    <input type="button" id="btnAddToGRDGrdStatUpd" runat="server" value="Add" /> <asp:Label ID="VGRDGrdStatUpd" runat="server" />
  </div>

  <!-- detail fields -->
  <div id="divDet" runat="server">
    <h4><asp:Label ID="LTXTGN_InstrumentDetails" runat="server" Text="InstrumentDetails" /></h4>
    <table>
      <tr><td><asp:Label ID="LLBLBRDID_BRS_tBillsReceivDet" runat="server" Text="BRDID" /></td>
          <td><asp:TextBox ID="LBLBRDID_BRS_tBillsReceivDet" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLInstrTypCd" runat="server" Text="InstrTypCd" /></td>
          <td><asp:TextBox ID="LBLInstrTypCd" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLInstrNo" runat="server" Text="InstrNo" /></td>
          <td><asp:TextBox ID="LBLInstrNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLInstrDt" runat="server" Text="InstrDt" /></td>
          <td><asp:TextBox ID="LBLInstrDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLInstrAmt" runat="server" Text="InstrAmt" /></td>
          <td><asp:TextBox ID="LBLInstrAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLDrawnBnk" runat="server" Text="DrawnBnk" /></td>
          <td><asp:TextBox ID="LBLDrawnBnk" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLDrawnBr" runat="server" Text="DrawnBr" /></td>
          <td><asp:TextBox ID="LBLDrawnBr" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOInstrStat" runat="server" Text="InstrStat" /></td>
          <td><asp:DropDownList ID="CBOInstrStat" runat="server" /> <asp:Label ID="VCBOInstrStat" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDInstrStatDt_TEXT" runat="server" Text="InstrStatDt" /></td>
          <td><td:TTDateWeb ID="TTDInstrStatDt" runat="server" /> <asp:Label ID="VTTDInstrStatDt_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNInstrRealzAmt" runat="server" Text="InstrRealzAmt" /></td>
          <td><tt:TTtext ID="TTNInstrRealzAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNCommAmt" runat="server" Text="CommAmt" /></td>
          <td><tt:TTtext ID="TTNCommAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLOthBnkChrg" runat="server" Text="OthBnkChrg" /></td>
          <td><asp:TextBox ID="LBLOthBnkChrg" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKWaiveOthBnkChrg" runat="server" Text="WaiveOthBnkChrg" /></td>
          <td><asp:CheckBox ID="CHKWaiveOthBnkChrg" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLNetTransAmt" runat="server" Text="NetTransAmt" /></td>
          <td><asp:TextBox ID="LBLNetTransAmt" runat="server" /></td></tr>
    </table>

    <!-- accounts of the bills (grid XML in TBLCONTROL.GrdActDet_GrdXml) -->
    <h4><asp:Label ID="LTXTGN_AccountDetails" runat="server" Text="AccountDetails" /></h4>
    <table>
      <tr><td><asp:Label ID="LLBLBRID_BRS_tInstrAcctLink" runat="server" Text="BRID" /></td>
          <td><asp:TextBox ID="LBLBRID_BRS_tInstrAcctLink" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLPRDID" runat="server" Text="PRDID" /></td>
          <td><asp:TextBox ID="LBLPRDID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLAcctID" runat="server" Text="AcctID" /></td>
          <td><asp:TextBox ID="LBLAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLAMT" runat="server" Text="AMT" /></td>
          <td><asp:TextBox ID="LBLAMT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTOprtnID" runat="server" Text="OprtnID" /></td>
          <td><tt:TTtext ID="TXTOprtnID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctRealzAmt" runat="server" Text="AcctRealzAmt" /></td>
          <td><tt:TTtext ID="TXTAcctRealzAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LMULRemarks" runat="server" Text="Remarks" /></td>
          <td><asp:TextBox ID="MULRemarks" runat="server" TextMode="MultiLine" Rows="2" Columns="40" /></td></tr>
      <tr><td></td>
          <td><input type="button" id="btnAddToGRDGrdActDet" runat="server" value="Add" /></td></tr>
    </table>
    <uc:Grid ID="GRDGrdActDet" runat="server" />
    <asp:Label ID="VGRDGrdActDet" runat="server" />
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
