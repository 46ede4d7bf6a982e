<%@ Page Inherits="WELNONO.UL_BillsPayEntry_Add" EnableEventValidation="false" %>
<%@ Register TagPrefix="uc" TagName="Grid" Src="~/Grid.ascx" %>
<!DOCTYPE html>
<html>
<head>
  <title>Bills Payable Entry</title>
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
  <input type="hidden" id="HDNOprBrID" runat="server" />
  <input type="hidden" id="HDNAccDetail" runat="server" />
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
  <h3><asp:Label ID="LTXTPGCaption" runat="server" Text="Bills Payable Entry" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- key fields -->
  <div id="divKeyF" runat="server">
    <table>
      <tr><td><asp:Label ID="LTXTBrID" runat="server" Text="Branch ID" /></td>
          <td><tt:TTtext ID="TXTBrID" runat="server" /> <input type="button" id="TTFTXTBrID" runat="server" value="..." class="find" />
              <asp:Label ID="VTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBRSPrdID" runat="server" Text="BRS Product ID" /></td>
          <td><tt:TTtext ID="TXTBRSPrdID" runat="server" /> <input type="button" id="TTFTXTBRSPrdID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBRSPrdID" runat="server" /> <asp:Label ID="VTXTBRSPrdID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBRSAcctId" runat="server" Text="BRS Account ID" /></td>
          <td><tt:TTtext ID="TXTBRSAcctId" runat="server" /> <input type="button" id="TTFTXTBRSAcctId" runat="server" value="..." class="find" />
              <asp:Label ID="VTXTBRSAcctId" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDFrmDt_TEXT" runat="server" Text="From Date" /></td>
          <td><td:TTDateWeb ID="TTDFrmDt" runat="server" /> <asp:Label ID="VTTDFrmDt_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDToDt_TEXT" runat="server" Text="To Date" /></td>
          <td><td:TTDateWeb ID="TTDToDt" runat="server" /> <asp:Label ID="VTTDToDt_TEXT" runat="server" /></td></tr>
    </table>
  </div>

  <!-- detail fields -->
  <div id="divDet" runat="server">
    <!-- payable instrument -->
    <table>
      <tr><td><asp:Label ID="LTXTBRDID" runat="server" Text="BRS ID" /></td>
          <td><tt:TTtext ID="TXTBRDID" runat="server" /> <asp:Label ID="VTXTBRDID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOInstrTypCd" runat="server" Text="Instrument Type" /></td>
          <td><asp:DropDownList ID="CBOInstrTypCd" runat="server" /> <asp:Label ID="VCBOInstrTypCd" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNInstrNo" runat="server" Text="Instrument Number" /></td>
          <td><tt:TTtext ID="TTNInstrNo" runat="server" /> <asp:Label ID="VTTNInstrNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDInstrDt_TEXT" runat="server" Text="Instrument Date" /></td>
          <td><td:TTDateWeb ID="TTDInstrDt" runat="server" /> <asp:Label ID="VTTDInstrDt_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNInstrAmt" runat="server" Text="Instrument Amount" /></td>
          <td><tt:TTtext ID="TTNInstrAmt" runat="server" /> <asp:Label ID="VTTNInstrAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTToWhomIssued" runat="server" Text="Issues to Whom" /></td>
          <td><tt:TTtext ID="TXTToWhomIssued" runat="server" /> <asp:Label ID="VTXTToWhomIssued" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTIssuedBnk" runat="server" Text="Issued Bank" /></td>
          <td><tt:TTtext ID="TXTIssuedBnk" runat="server" /> <asp:Label ID="VTXTIssuedBnk" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTIssuedBr" runat="server" Text="Issued Branch" /></td>
          <td><tt:TTtext ID="TXTIssuedBr" runat="server" /> <asp:Label ID="VTXTIssuedBr" runat="server" /></td></tr>
      <tr><td></td>
          <td><input type="button" id="btnAddToGRDPayDet" runat="server" value="Add to grid" /></td></tr>
    </table>
    <!-- payment instruments (grid XML in TBLCONTROL.PayDet_GrdXml) -->
    <uc:Grid ID="GRDPayDet" runat="server" />
    <asp:Label ID="VGRDPayDet" runat="server" />

    <!-- debited accounts -->
    <h4><asp:Label ID="LTXTGN_AccountDetails" runat="server" Text="AccountDetails" /></h4>
    <table>
      <tr><td><asp:Label ID="LTXTBRDID_BRS_tInstrAcctLink" runat="server" Text="BRS ID" /></td>
          <td><tt:TTtext ID="TXTBRDID_BRS_tInstrAcctLink" runat="server" /> <asp:Label ID="VTXTBRDID_BRS_tInstrAcctLink" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBRID_BRS_tInstrAcctLink" runat="server" Text="Branch ID" /></td>
          <td><tt:TTtext ID="TXTBRID_BRS_tInstrAcctLink" runat="server" /> <asp:Label ID="VTXTBRID_BRS_tInstrAcctLink" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTOprtnID" runat="server" Text="Operation ID" /></td>
          <td><tt:TTtext ID="TXTOprtnID" runat="server" /> <asp:Label ID="VTXTOprtnID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTPRDID" runat="server" Text="Product ID" /></td>
          <td><tt:TTtext ID="TXTPRDID" runat="server" /> <asp:Label ID="VTXTPRDID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctID" runat="server" Text="Account ID" /></td>
          <td><tt:TTtext ID="TXTAcctID" runat="server" /> <asp:Label ID="VTXTAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNAMT" runat="server" Text="Amount" /></td>
          <td><tt:TTtext ID="TTNAMT" runat="server" /> <asp:Label ID="VTTNAMT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LMULRemarks" runat="server" Text="Remarks" /></td>
          <td><asp:TextBox ID="MULRemarks" runat="server" TextMode="MultiLine" Rows="3" Columns="40" /></td></tr>
      <tr><td></td>
          <td><input type="button" id="btnAddToGRDAcctDet" runat="server" value="Add to grid" /></td></tr>
    </table>
    <!-- debited accounts (grid XML in TBLCONTROL.AcctDet_GrdXml) -->
    <uc:Grid ID="GRDAcctDet" runat="server" />
    <asp:Label ID="VGRDAcctDet" runat="server" />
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
