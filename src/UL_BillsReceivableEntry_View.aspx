<%@ Page Inherits="WELNONO.UL_BillsReceivableEntry_View" EnableEventValidation="false" %>
<%@ Register TagPrefix="uc" TagName="Grid" Src="~/Grid.ascx" %>
<!DOCTYPE html>
<html>
<head>
  <title>Bills Receivable Entry</title>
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
  <input type="hidden" id="HDNBusDt" runat="server" />
  <input type="hidden" id="HDNOprBrID" runat="server" />
  <input type="hidden" id="hdnGrdRecStatus" runat="server" />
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
  <h3><asp:Label ID="LTXTPGCaption" runat="server" Text="Bills Receivable Entry" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- key fields -->
  <div id="divKeyF" runat="server">
    <table>
      <tr><td><asp:Label ID="LTXTBrID" runat="server" Text="BranchID" /></td>
          <td><tt:TTtext ID="TXTBrID" runat="server" /> <input type="button" id="TTFTXTBrID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBrID" runat="server" ReadOnly="true" /> <asp:Label ID="VTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBRDID" runat="server" Text="BRS ID" /></td>
          <td><tt:TTtext ID="TXTBRDID" runat="server" /> <input type="button" id="TTFTXTBRDID" runat="server" value="..." class="find" />
              <asp:Label ID="VTXTBRDID" runat="server" /></td></tr>
    </table>
  </div>

  <!-- detail fields -->
  <div id="divDet" runat="server">
    <table>
      <tr><td><asp:Label ID="LVLBBRSPrdId" runat="server" Text="BRS Product ID" /></td>
          <td><asp:TextBox ID="VLBBRSPrdId" runat="server" /> <asp:TextBox ID="DVLBBRSPrdId" runat="server" ReadOnly="true" />
              <asp:Label ID="VVLBBRSPrdId" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBBRSAcctID" runat="server" Text="BRS A/C ID" /></td>
          <td><asp:TextBox ID="VLBBRSAcctID" runat="server" /> <asp:TextBox ID="DVLBBRSAcctID" runat="server" ReadOnly="true" />
              <asp:Label ID="VVLBBRSAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstrTypCd" runat="server" Text="Instrument Type" /></td>
          <td><asp:TextBox ID="VLBInstrTypCd" runat="server" /> <asp:Label ID="VVLBInstrTypCd" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstrNo" runat="server" Text="Instrument No." /></td>
          <td><asp:TextBox ID="VLBInstrNo" runat="server" /> <asp:Label ID="VVLBInstrNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstrDt" runat="server" Text="Instrument Date" /></td>
          <td><asp:TextBox ID="VLBInstrDt" runat="server" /> <asp:Label ID="VVLBInstrDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstrAmt" runat="server" Text="Instrument Amount" /></td>
          <td><asp:TextBox ID="VLBInstrAmt" runat="server" /> <asp:Label ID="VVLBInstrAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDrawnBnk" runat="server" Text="Drawn Bank" /></td>
          <td><asp:TextBox ID="VLBDrawnBnk" runat="server" /> <asp:TextBox ID="DVLBDrawnBnk" runat="server" ReadOnly="true" />
              <asp:Label ID="VVLBDrawnBnk" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDrawnBr" runat="server" Text="Drawn Branch" /></td>
          <td><asp:TextBox ID="VLBDrawnBr" runat="server" /> <asp:Label ID="VVLBDrawnBr" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstrDepDt" runat="server" Text="Deposit Date" /></td>
          <td><asp:TextBox ID="VLBInstrDepDt" runat="server" /> <asp:Label ID="VVLBInstrDepDt" runat="server" /></td></tr>
    </table>

    <!-- account split -->
    <h4><asp:Label ID="LTXTGN_AccountDetails" runat="server" Text="AccountDetails" /></h4>
    <table>
      <tr><td><asp:Label ID="LVLBBRID_BRS_tInstrAcctLink" runat="server" Text="Branch ID" /></td>
          <td><asp:TextBox ID="VLBBRID_BRS_tInstrAcctLink" runat="server" /> <asp:TextBox ID="DVLBBRID_BRS_tInstrAcctLink" runat="server" ReadOnly="true" />
              <asp:Label ID="VVLBBRID_BRS_tInstrAcctLink" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAcctID" runat="server" Text="Account ID" /></td>
          <td><asp:TextBox ID="VLBAcctID" runat="server" /> <asp:TextBox ID="DVLBAcctID" runat="server" ReadOnly="true" />
              <asp:Label ID="VVLBAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAMT" runat="server" Text="Amount" /></td>
          <td><asp:TextBox ID="VLBAMT" runat="server" /> <asp:Label ID="VVLBAMT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBOprtnID" runat="server" Text="Operation ID" /></td>
          <td><asp:TextBox ID="VLBOprtnID" runat="server" /> <asp:TextBox ID="DVLBOprtnID" runat="server" ReadOnly="true" />
              <asp:Label ID="VVLBOprtnID" runat="server" /></td></tr>
      <tr><td></td>
          <td><input type="button" id="btnAddToGRDGrdActDet" runat="server" value="Add" /></td></tr>
    </table>
    <uc:Grid ID="GRDGrdActDet" runat="server" />
    <asp:Label ID="VGRDGrdActDet" runat="server" />
    <table>
      <tr><td><asp:Label ID="LMULRemarks" runat="server" Text="Remarks" /></td>
          <td><asp:TextBox ID="MULRemarks" runat="server" TextMode="MultiLine" Rows="3" Columns="60" /></td></tr>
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
