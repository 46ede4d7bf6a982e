Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page

End Class
