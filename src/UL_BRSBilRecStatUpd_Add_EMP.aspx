<%@ Page Inherits="WELNONO.UL_BRSBilRecStatUpd_Add_EMP" EnableEventValidation="false" %>
<%@ Register TagPrefix="uc" TagName="Grid" Src="~/Grid.ascx" %>
<!DOCTYPE html>
<html>
<head>
  <title>Bills Receivable Status Updation (company)</title>
  <script type="text/javascript" src="/Includes/TTClient.js"></script>
  <style type="text/css">.hidecol { display:none; }</style>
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
  <input type="hidden" id="HDNOptntag" runat="server" />
  <input type="hidden" id="Hidden1" runat="server" />
  <input type="hidden" id="hdnGrdRecStatus" runat="server" />
  <input type="hidden" id="HDNOpBrId" runat="server" />
  <input type="hidden" id="HDNMultiSelect" runat="server" />
  <input type="hidden" id="HDNTransDate" runat="server" />
  <input type="hidden" id="HDNRealAmt" runat="server" />
  <input type="hidden" id="HDNhdnaccdet" runat="server" />
  <input type="hidden" id="HDNGrdValid" runat="server" />
  <input type="hidden" id="HDNBRDID_BRS_tInstrAcctLink" runat="server" />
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
  <h3><asp:Label ID="LTXTPGCaption" runat="server" Text="Bills Receivable Status Updation" /></h3>
  <asp:Label ID="msgvalue" runat="server" />

  <!-- key fields: branch, product, account, company, dates -->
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
      <tr><td><asp:Label ID="LTXTCMPID" runat="server" Text="Company ID" /></td>
          <td><tt:TTtext ID="TXTCMPID" runat="server" /> <input type="button" id="Button7" runat="server" value="..." class="find" />
              <asp:TextBox ID="DTXTCMPID" runat="server" /> <asp:Label ID="VTXTCMPID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDUptoDate_TEXT" runat="server" Text="UptoDate" /></td>
          <td><td:TTDateWeb ID="TTDUptoDate" runat="server" /> <asp:Label ID="VTTDUptoDate_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDValueDate_TEXT" runat="server" Text="Valuedate" /></td>
          <td><td:TTDateWeb ID="TTDValuedt" runat="server" /></td></tr>
    </table>
  </div>

  <!-- detail fields -->
  <div id="divDet" runat="server">
    <table>
      <tr><td><asp:Label ID="LTXTSelect" runat="server" Text="Select Records" /></td>
          <td><tt:TTtext ID="TXTSelect" runat="server" /> <input type="button" id="TTFTXTSelect" runat="server" value="..." class="find" /></td></tr>
      <tr><td><asp:Label ID="LTTNTotalChequeAmount" runat="server" Text="Total Cheque Amount" /></td>
          <td><tt:TTtext ID="TTNTotalChequeAmount" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNToChequeNo" runat="server" Text="No of Cheques" /></td>
          <td><tt:TTtext ID="TTNToChequeNo" runat="server" /></td></tr>
    </table>

    <!-- deposited bills: one row per bill of grid XML table "Table" (btnHidden.Value).
         Cell indexes used by the code: 1 and 8 BRDID (FnGridUpdate / paging match rows on them;
         8 is hidden by CSS only, so its text survives postbacks), 4 waive cell (disabled on U and
         V), 10 must exist. The row controls Dropdownlist2 (status), Textbox1 (commission) and
         CheckBox2 (waive) are found by ID in the row. -->
    <div id="Div1">
      <asp:DataGrid ID="datagrid1" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="5"
          OnPageIndexChanged="datagrid1_PageIndexChanged1">
        <PagerStyle Mode="NumericPages" />
        <SelectedItemStyle BackColor="#DDDDDD" />
        <Columns>
          <asp:ButtonColumn CommandName="Select" Text="Select" />
          <asp:BoundColumn DataField="BRDID" HeaderText="Bill ID" />
          <asp:TemplateColumn HeaderText="New status">
            <ItemTemplate>
              <asp:DropDownList ID="Dropdownlist2" runat="server">
                <asp:ListItem Text="<Select>" Value="<Select>" />
                <asp:ListItem Text="Realised" Value="Realised" />
                <asp:ListItem Text="Returned" Value="Returned" />
              </asp:DropDownList>
            </ItemTemplate>
          </asp:TemplateColumn>
          <asp:TemplateColumn HeaderText="Commission">
            <ItemTemplate><asp:TextBox ID="Textbox1" runat="server" Text="0" Columns="8" /></ItemTemplate>
          </asp:TemplateColumn>
          <asp:TemplateColumn HeaderText="Waive other bank charges">
            <ItemTemplate><asp:CheckBox ID="CheckBox2" runat="server" /></ItemTemplate>
          </asp:TemplateColumn>
          <asp:BoundColumn DataField="InstrNo" HeaderText="Instrument no" />
          <asp:BoundColumn DataField="InstrAmt" HeaderText="Instrument amount" />
          <asp:BoundColumn DataField="Instrstat" HeaderText="Current status" />
          <asp:BoundColumn DataField="BRDID" HeaderText="BRDID" ItemStyle-CssClass="hidecol" HeaderStyle-CssClass="hidecol" />
          <asp:BoundColumn DataField="InstrStatDt" HeaderText="Status date" />
          <asp:BoundColumn DataField="CommAmt" HeaderText="Commission (saved)" />
          <asp:BoundColumn DataField="WaiveOthBnkChrg" HeaderText="Waived" />
          <asp:BoundColumn DataField="InstrRealzAmt" HeaderText="Realised amount" />
          <asp:BoundColumn DataField="NetTransAmt" HeaderText="Net amount" />
          <asp:BoundColumn DataField="InstrTypCd" HeaderText="Instrument type" />
          <asp:BoundColumn DataField="InstrDepDt" HeaderText="Deposit date" />
          <asp:BoundColumn DataField="DrawnBnk" HeaderText="Drawn bank" />
          <asp:BoundColumn DataField="DrawnBr" HeaderText="Drawn branch" />
        </Columns>
      </asp:DataGrid>
    </div>
    <!-- paging controls (work when ToolTxt is M) -->
    <table>
      <tr><td><asp:Label ID="Label1" runat="server" Text="Rows per page" /></td>
          <td><asp:TextBox ID="Textbox2" runat="server" Columns="4" /> <asp:Button ID="Button1" runat="server" Text="Set" /></td></tr>
      <tr><td><asp:Label ID="Label2" runat="server" Text="Page (from 0)" /></td>
          <td><asp:TextBox ID="Textbox3" runat="server" Columns="4" /> <asp:Label ID="Label3" runat="server" />
              <asp:Button ID="Button2" runat="server" Text="Go" /> <asp:Button ID="Button3" runat="server" Text="Update rows" />
              <asp:Label ID="Label4" runat="server" /></td></tr>
    </table>
    <div style="display:none">
      <asp:Button ID="Button4" runat="server" Text="Button4" />
      <asp:Button ID="Button5" runat="server" Text="Button5" />
      <asp:Button ID="Button6" runat="server" Text="Button6" />
    </div>

    <h4><asp:Label ID="LTXTGN_InstrumentDetails" runat="server" Text="InstrumentDetails" /></h4>
    <table>
      <tr><td><asp:Label ID="LLBLBRDID" runat="server" Text="BRDID" /></td>
          <td><asp:TextBox ID="LBLBRDID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLInstrNo" runat="server" Text="Instrument No" /></td>
          <td><asp:TextBox ID="LBLInstrNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLInstrTypCd" runat="server" Text="Instrument Type" /></td>
          <td><asp:TextBox ID="LBLInstrTypCd" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLDrawnBnk" runat="server" Text="Drawn Bank" /></td>
          <td><asp:TextBox ID="LBLDrawnBnk" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLDrawnBr" runat="server" Text="Drawn Branch" /></td>
          <td><asp:TextBox ID="LBLDrawnBr" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLInstrAmt" runat="server" Text="Instrument Amount" /></td>
          <td><asp:TextBox ID="LBLInstrAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLInstrDepDt" runat="server" Text="Deposit Date" /></td>
          <td><asp:TextBox ID="LBLInstrDepDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOInstrStat" runat="server" Text="Instrument Status" /></td>
          <td><asp:DropDownList ID="CBOInstrStat" runat="server" /> <asp:Label ID="VCBOInstrStat" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDInstrStatDt_TEXT" runat="server" Text="Instrument status Date" /></td>
          <td><td:TTDateWeb ID="TTDInstrStatDt" runat="server" /> <asp:Label ID="VTTDInstrStatDt_TEXT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNInstrRealzAmt" runat="server" Text="InstrRealzAmt" /></td>
          <td><tt:TTtext ID="TTNInstrRealzAmt" runat="server" /> <asp:Label ID="VTTNInstrRealzAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNCommAmt" runat="server" Text="Commission Amount" /></td>
          <td><tt:TTtext ID="TTNCommAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKWaiveOthBnkChrg" runat="server" Text="WaiveOthBnkChrg" /></td>
          <td><asp:CheckBox ID="CHKWaiveOthBnkChrg" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLOthBnkChrg" runat="server" Text="Other Bank Charges" /></td>
          <td><asp:TextBox ID="LBLOthBnkChrg" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLNetTransAmt" runat="server" Text="NetTransAmt" /></td>
          <td><asp:TextBox ID="LBLNetTransAmt" runat="server" /></td></tr>
      <tr><td>Status update grid</td>
          <td><uc:Grid ID="GRDGrdStatUpd" runat="server" /> <input type="button" id="btnAddToGRDGrdStatUpd" runat="server" value="Add" />
              <asp:Label ID="VGRDGrdStatUpd" runat="server" /></td></tr>
    </table>

    <h4><asp:Label ID="LTXTGN_AccountDetails" runat="server" Text="AccountDetails" /></h4>
    <table>
      <tr><td><asp:Label ID="LLBLBRID_BRS_tInstrAcctLink" runat="server" Text="Branch ID" /></td>
          <td><asp:TextBox ID="LBLBRID_BRS_tInstrAcctLink" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLPRDID" runat="server" Text="Product ID" /></td>
          <td><asp:TextBox ID="LBLPRDID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLAcctID" runat="server" Text="Account ID" /></td>
          <td><asp:TextBox ID="LBLAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLAMT" runat="server" Text="Amount" /></td>
          <td><asp:TextBox ID="LBLAMT" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLOprtnID" runat="server" Text="Operation ID" /></td>
          <td><asp:TextBox ID="LBLOprtnID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNAcctRealzAmt" runat="server" Text="AcctRealzAmt" /></td>
          <td><tt:TTtext ID="TTNAcctRealzAmt" runat="server" /> <asp:Label ID="VTTNAcctRealzAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LMULRemarks" runat="server" Text="Remarks" /></td>
          <td><asp:TextBox ID="MULRemarks" runat="server" TextMode="MultiLine" Rows="3" /></td></tr>
      <tr><td>Account lines</td>
          <td><uc:Grid ID="GRDGrdActDet" runat="server" /> <input type="button" id="btnAddToGRDGrdActDet" runat="server" value="Add" />
              <asp:Label ID="VGRDGrdActDet" runat="server" /> <asp:Label ID="VHDNGrdValid" runat="server" /></td></tr>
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
