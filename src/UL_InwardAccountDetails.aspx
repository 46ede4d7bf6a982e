<%@ Page Inherits="WELNONO.UL_InwardAccountDetails" EnableEventValidation="false" %>
<!DOCTYPE html>
<html>
<head>
  <title>Inward Account Details</title>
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
  <!-- hidden postback buttons and get-it box of the template (the popup has no toolbar) -->
  <div style="display:none">
    <input type="button" id="btnToolHidden" runat="server" value="Tool" />
    <input type="button" id="btnGHUHidden" runat="server" value="GHU" />
    <input type="button" id="btnHdnErrMsg" runat="server" value="Msg" />
    <input type="button" id="btnChildMnu" runat="server" value="Child menu" />
    <input type="text" id="txtGetIt" runat="server" size="12" />
    <input type="button" id="btnGetIt" runat="server" value="Go" />
  </div>

  <h3><asp:Label ID="Label5" runat="server" Text="Account Details" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- the account of the inward instrument; OK (BTNinsert) checks the date, keeps the values
       for the clearing screen and closes the window -->
  <div id="divDet" runat="server">
    <table>
      <tr><td><asp:Label ID="LTXTBrID" runat="server" Text="Account Branch ID" /></td>
          <td><tt:TTtext ID="TXTBrID" runat="server" /> <input type="button" id="TTFTXTBrId" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTPrdID" runat="server" Text="Product ID" /></td>
          <td><tt:TTtext ID="TXTPrdID" runat="server" /> <input type="button" id="TTFTXTPrdID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTPrdID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctID" runat="server" Text="Account ID" /></td>
          <td><tt:TTtext ID="TXTAcctID" runat="server" /> <input type="button" id="TTFTXTAcctID" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="Label7" runat="server" Text="Instrument No" /></td>
          <td><tt:TTtext ID="TXTInstrNo" runat="server" /> <asp:Label ID="VTXTBatchID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDInstructionDate_TEXT" runat="server" Text="Instrument Date" /></td>
          <td><td:TTDateWeb ID="TTDInstructionDate" runat="server" /> <asp:Label ID="VTTDInstructionDate_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTFavour" runat="server" Text="Favouring" /></td>
          <td><tt:TTtext ID="TXTFavour" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LBTNinsert" runat="server" Text="" /></td>
          <td><input type="button" id="BTNinsert" runat="server" value="OK" />
              <asp:Button ID="BtnSubmit" runat="server" Text="Submit" /></td></tr>
    </table>

    <!-- fields of the template that no code of the page reads or fills -->
    <div style="display:none">
      <table>
        <tr><td><asp:Label ID="LTXTAccntBranchID" runat="server" Text="Account Branch ID" /></td>
            <td><tt:TTtext ID="TXTAccntBranchID" runat="server" /> <input type="button" id="TTFTXTBrId1" runat="server" value="..." class="find" />
                <asp:Label ID="VTTDTXTAccntBranchID" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label1" runat="server" Text="Account Balance" /></td>
            <td><asp:TextBox ID="TxtAccntBal" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label2" runat="server" Text="Instruction Date" /></td>
            <td><asp:TextBox ID="TxtInstructionDate" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label3" runat="server" Text="Account ID" /></td>
            <td><asp:TextBox ID="TxtAccountID" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label4" runat="server" Text="Product ID" /></td>
            <td><asp:TextBox ID="TxtProductID" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label6" runat="server" /></td>
            <td><input type="button" id="Button1" runat="server" value="Button1" />
                <input type="button" id="Button2" runat="server" value="Button2" /></td></tr>
      </table>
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
