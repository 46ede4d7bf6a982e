<%@ Page Inherits="WELNONO.UL_clrRetnMark_Add" EnableEventValidation="false" %>
<!DOCTYPE html>
<html>
<head>
  <title>Return Marking</title>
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
  <input type="hidden" id="HDNhidden" runat="server" />
  <input type="hidden" id="HDNhdn1" runat="server" />
  <input type="hidden" id="HDNhdn2" runat="server" />
  <input type="hidden" id="HDNhdn3" runat="server" />
  <input type="hidden" id="HDNGenNum" runat="server" />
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
  <h3><asp:Label ID="LTXTPGCaption" runat="server" Text="Return Marking" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- key fields: the filter of lodged outward cheques -->
  <div id="divKeyF" runat="server">
    <table>
      <tr><td><asp:Label ID="LTTDLodgementdate_TEXT" runat="server" Text="Lodgementdate" /></td>
          <td><td:TTDateWeb ID="TTDLodgementdate" runat="server" /> <asp:Label ID="VTTDLodgementdate_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBODescr" runat="server" Text="Clearing Type" /></td>
          <td><asp:DropDownList ID="CBODescr" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBnkID" runat="server" Text="Bank Code" /></td>
          <td><tt:TTtext ID="TXTBnkID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTInstrNo" runat="server" Text="Cheque Number" /></td>
          <td><tt:TTtext ID="TXTInstrNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTTxnAmount" runat="server" Text="Cheque Amount" /></td>
          <td><tt:TTtext ID="TXTTxnAmount" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LBTNfilter" runat="server" Text="Filter" /></td>
          <td><input type="button" id="BTNfilter" runat="server" value="Filter" /></td></tr>
    </table>
  </div>

  <!-- detail fields: the filtered cheques and the return details -->
  <div id="divDet" runat="server">
    <!-- filtered cheques; tick check1 to mark a cheque returned.
         No paging: FnGridUpdate matches datagrid1.Items(i) to ITEMDET.Rows(i). -->
    <div id="Div1">
      <asp:DataGrid ID="datagrid1" runat="server" AutoGenerateColumns="False">
        <Columns>
          <asp:BoundColumn DataField="Rownum" HeaderText="Row" />
          <asp:TemplateColumn HeaderText="Return">
            <ItemTemplate><asp:CheckBox ID="check1" runat="server" /></ItemTemplate>
          </asp:TemplateColumn>
          <asp:BoundColumn DataField="Lodgementdate" HeaderText="Lodgement date" />
          <asp:BoundColumn DataField="Type" HeaderText="Clearing type" />
          <asp:BoundColumn DataField="BrID" HeaderText="Branch ID" />
          <asp:BoundColumn DataField="BatchID" HeaderText="Batch ID" />
          <asp:BoundColumn DataField="InstrType" HeaderText="Instrument type" />
          <asp:BoundColumn DataField="InstrNo" HeaderText="Cheque number" />
          <asp:BoundColumn DataField="IssueDate" HeaderText="Cheque date" />
          <asp:BoundColumn DataField="TxnAmount" HeaderText="Amount" />
          <asp:BoundColumn DataField="DrawBankCode" HeaderText="Bank code" />
          <asp:BoundColumn DataField="DrawBankBranchCode" HeaderText="Bank branch code" />
          <asp:BoundColumn DataField="Drawername" HeaderText="Name" />
          <asp:BoundColumn DataField="Returned" HeaderText="Returned" />
          <asp:BoundColumn DataField="ReturnDate" HeaderText="Return date" />
          <asp:BoundColumn DataField="ReturnReason" HeaderText="Return reason" />
          <asp:BoundColumn DataField="ReturnCharge" HeaderText="Return charge" />
          <asp:BoundColumn DataField="Remarks" HeaderText="Remarks" />
        </Columns>
      </asp:DataGrid>
    </div>
    <table>
      <tr><td><asp:Label ID="LTXTBRID" runat="server" Text="Branch ID" /></td>
          <td><tt:TTtext ID="TXTBRID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDReturnDate_TEXT" runat="server" Text="ReturnDate" /></td>
          <td><td:TTDateWeb ID="TTDReturnDate" runat="server" /> <asp:Label ID="VTTDReturnDate_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOReturnReason" runat="server" Text="ReturnReason" /></td>
          <td><asp:DropDownList ID="CBOReturnReason" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTreturncharge" runat="server" Text="Return Charge" /></td>
          <td><tt:TTtext ID="TXTreturncharge" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTremarks" runat="server" Text="Remarks" /></td>
          <td><tt:TTtext ID="TXTremarks" runat="server" /> <asp:Label ID="LMULremarks" runat="server" /></td></tr>
      <tr style="display:none"><td><asp:Label ID="LTXThdn1" runat="server" Text="hdn1" /></td>
          <td><tt:TTtext ID="TXThdn1" runat="server" /></td></tr>
      <tr style="display:none"><td><asp:Label ID="LTXThdn2" runat="server" Text="hdn2" /></td>
          <td><tt:TTtext ID="TXThdn2" runat="server" /></td></tr>
      <tr style="display:none"><td><asp:Label ID="LTXThdn3" runat="server" Text="hdn3" /></td>
          <td><tt:TTtext ID="TXThdn3" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LBTNupdate" runat="server" Text="UPADTE" /></td>
          <td><input type="button" id="BTNupdate" runat="server" value="Update" /></td></tr>
    </table>
    <!-- paging controls of the template; the grid does not page (see above) -->
    <div style="display:none">
      <asp:Label ID="Label1" runat="server" Text="Rows per page" />
      <asp:TextBox ID="TextBox1" runat="server" Columns="4" /> <asp:Button ID="Button1" runat="server" Text="Set" />
      <asp:Label ID="Label2" runat="server" Text="Page (from 0)" />
      <asp:TextBox ID="TextBox2" runat="server" Columns="4" /> <asp:Label ID="Label3" runat="server" />
      <asp:Button ID="Button2" runat="server" Text="Go" /> <asp:Label ID="RecordCount" runat="server" />
      <asp:Button ID="Button3" runat="server" Text="Button3" />
      <asp:Button ID="Button4" runat="server" Text="Button4" />
      <asp:Button ID="Button5" runat="server" Text="Button5" />
      <asp:Button ID="Button6" runat="server" Text="Button6" />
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
