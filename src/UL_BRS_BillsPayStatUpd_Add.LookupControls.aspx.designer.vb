Partial Public Class UL_BRS_BillsPayStatUpd_Add

    '''<summary>
    '''TTFTXTBrID control.
    '''</summary>
    Protected WithEvents TTFTXTBrID As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TTFTXTBRSAcctId control.
    '''</summary>
    Protected WithEvents TTFTXTBRSAcctId As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TTFTXTBRSPrdID control.
    '''</summary>
    Protected WithEvents TTFTXTBRSPrdID As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TTFTXTSelect control.
    '''</summary>
    Protected WithEvents TTFTXTSelect As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TXTBrID control.
    '''</summary>
    Protected WithEvents TXTBrID As Global.TTtext.FRW.TTtext
End Class
