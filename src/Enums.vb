''' <summary>Positions of the ColnEntVar entries, as procInitEntVar fills them.</summary>
Public Enum enumColnEntVar
    evUsrId = 0
    evJobRole = 1
    evLogDt = 2
    evLogTime = 3
    evMnuId = 4
    evScrId = 5
    evOprtnTag = 6
    evRecStatus = 7
    evTaskName = 8
    evBrId = 9
    evBrName = 10
    evBusnsDt = 11
    evBrCyId = 12
    evBrDefLangId = 13
    evAccessRights = 14
    evDateTime = 15
    evUsrBrwLang = 16
    evGenUniqueID = 17
    evOMSplValue = 18
    evOMSessionValue = 19
    evCmpName = 20
    evRecModifiedStatus = 21
    evModifiedBy = 22
    evModifiedDate = 23
    Cnt = 24
End Enum

''' <summary>Parts of HdnPageQryStrVal ("MID|SCR|MPT|ACR"), as FnRetPageHdnVal counts them.</summary>
Public Enum EnumHdrEntities
    MENUID = 1
    SCRID = 2
    MENUPATH = 3
    ACCESSRIGHTS = 4
End Enum

''' <summary>Parts of HdnPageQryStrVal on the inward clearing page: the menu (module) and the screen.</summary>
Public Enum eINT_Page_QrySr_StrIndex
    ModuleId = 1
    ParentLdgrCode = 2
End Enum

''' <summary>Grid states of FnGridProperty.</summary>
Public Enum GridOperation
    Modify = 2
End Enum
