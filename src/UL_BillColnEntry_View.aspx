<%@ Page Inherits="WELNONO.UL_BillColnEntry_Add" EnableEventValidation="false" %>
<!DOCTYPE html>
<html>
<head>
  <title>Outward Bill Collection</title>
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
  <h3><asp:Label ID="LTXTPGCaption" runat="server" Text="Outward Bill Collection" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- key fields -->
  <div id="divKeyF" runat="server">
    <table>
      <tr><td><asp:Label ID="LTXTBrID" runat="server" Text="Branch ID" /></td>
          <td><tt:TTtext ID="TXTBrID" runat="server" /> <input type="button" id="TTFTXTBrID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBrID" runat="server" /> <asp:Label ID="VTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBCID" runat="server" Text="OBC ID" /></td>
          <td><tt:TTtext ID="TXTBCID" runat="server" /> <input type="button" id="TTFTXTBCID" runat="server" value="..." class="find" />
              <asp:Label ID="VTXTBCID" runat="server" /></td></tr>
    </table>
  </div>

  <!-- detail fields -->
  <div id="divDet" runat="server">
    <table>
      <tr><td><asp:Label ID="LTXTPrdID" runat="server" Text="Product ID" /></td>
          <td><tt:TTtext ID="TXTPrdID" runat="server" /> <input type="button" id="TTFTXTPrdID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTPrdID" runat="server" /> <asp:Label ID="VTXTPrdID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctID" runat="server" Text="Account ID" /></td>
          <td><tt:TTtext ID="TXTAcctID" runat="server" /> <input type="button" id="TTFTXTAcctID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTAcctID" runat="server" /> <asp:Label ID="VTXTAcctID" runat="server" /></td></tr>
    </table>

    <h4><asp:Label ID="LTXTGN_DraweeInformation" runat="server" Text="DraweeInformation" /></h4>
    <table>
      <tr><td><asp:Label ID="LTXTDraweeName" runat="server" Text="Drawee Name" /></td>
          <td><tt:TTtext ID="TXTDraweeName" runat="server" /> <asp:Label ID="VTXTDraweeName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTDraweeBnk" runat="server" Text="Drawee Bank" /></td>
          <td><tt:TTtext ID="TXTDraweeBnk" runat="server" /> <input type="button" id="TTFTXTDraweeBnk" runat="server" value="..." class="find" />
              <asp:Label ID="VTXTDraweeBnk" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTDraweeBr" runat="server" Text="Drawee Branch" /></td>
          <td><tt:TTtext ID="TXTDraweeBr" runat="server" /> <asp:Label ID="VTXTDraweeBr" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBnkAddr1" runat="server" Text="Bank Address 1" /></td>
          <td><tt:TTtext ID="TXTBnkAddr1" runat="server" /> <asp:Label ID="VTXTBnkAddr1" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBnkAddr2" runat="server" Text="Bank Address 2" /></td>
          <td><tt:TTtext ID="TXTBnkAddr2" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBnkPinCode" runat="server" Text="PinCode" /></td>
          <td><tt:TTtext ID="TXTBnkPinCode" runat="server" /> <input type="button" id="TTFTXTBnkPinCode" runat="server" value="..." class="find" />
              <asp:Label ID="VTXTBnkPinCode" runat="server" /></td></tr>
    </table>

    <h4><asp:Label ID="LTXTGN_BillInformation" runat="server" Text="BillInformation" /></h4>
    <table>
      <tr><td><asp:Label ID="LTXTInstrNo" runat="server" Text="Bill / DPN No." /></td>
          <td><tt:TTtext ID="TXTInstrNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDInstrDt_TEXT" runat="server" Text="Bill / DPN Dt." /></td>
          <td><td:TTDateWeb ID="TTDInstrDt" runat="server" /> <asp:Label ID="VTTDInstrDt_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNInstrAmt" runat="server" Text="Amount of the Bill" /></td>
          <td><tt:TTtext ID="TTNInstrAmt" runat="server" /> <asp:Label ID="VTTNInstrAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOTenure" runat="server" Text="Tenure" /></td>
          <td><asp:DropDownList ID="CBOTenure" runat="server" /> <asp:Label ID="VCBOTenure" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDDueDt_TEXT" runat="server" Text="Due Date" /></td>
          <td><td:TTDateWeb ID="TTDDueDt" runat="server" /> <asp:Label ID="VTTDDueDt_TEXT" runat="server" /></td></tr>
    </table>

    <h4><asp:Label ID="LTXTGN_TransportDetails" runat="server" Text="TransportDetails" /></h4>
    <table>
      <tr><td><asp:Label ID="LTXTLRNo" runat="server" Text="LR No" /></td>
          <td><tt:TTtext ID="TXTLRNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDLRDt_TEXT" runat="server" Text="LR Date" /></td>
          <td><td:TTDateWeb ID="TTDLRDt" runat="server" /> <asp:Label ID="VTTDLRDt_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTTransOprName" runat="server" Text="Transport Operator Name" /></td>
          <td><tt:TTtext ID="TXTTransOprName" runat="server" /></td></tr>
    </table>

    <h4><asp:Label ID="LTXTGN_Amount" runat="server" Text="Amount" /></h4>
    <table>
      <tr><td><asp:Label ID="LTTNRealizedAmt" runat="server" Text="Realized Amount" /></td>
          <td><tt:TTtext ID="TTNRealizedAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDRealizedDt_TEXT" runat="server" Text="RealizedDt" /></td>
          <td><td:TTDateWeb ID="TTDRealizedDt" runat="server" /> <asp:Label ID="VTTDRealizedDt_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNCommissionAmt" runat="server" Text="Commission Amount" /></td>
          <td><tt:TTtext ID="TTNCommissionAmt" runat="server" /></td></tr>
    </table>

    <h4><asp:Label ID="LTXTGN_Others" runat="server" Text="Others" /></h4>
    <table>
      <tr><td><asp:Label ID="LMULCondition" runat="server" Text="Conditions" /></td>
          <td><asp:TextBox ID="MULCondition" runat="server" TextMode="MultiLine" Rows="3" Columns="40" /></td></tr>
      <tr><td><asp:Label ID="LMULNarration" runat="server" Text="Narration" /></td>
          <td><asp:TextBox ID="MULNarration" runat="server" TextMode="MultiLine" Rows="3" Columns="40" /></td></tr>
      <tr><td><asp:Label ID="LTXTPurpose" runat="server" Text="Purpose" /></td>
          <td><tt:TTtext ID="TXTPurpose" runat="server" /></td></tr>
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
