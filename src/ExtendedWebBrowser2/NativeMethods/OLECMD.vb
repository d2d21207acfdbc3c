' Command status flags, execution options and command IDs that IWebBrowser2's QueryStatusWB and
' ExecWB take or return.
Namespace ExtendedWebBrowser2.NativeMethods
    Public Enum OLECMDF
        ''' <summary>
        ''' Each status value is a single bit, so a result of 3 means both supported and enabled.
        ''' </summary>
        OLECMDF_DEFHIDEONCTXTMENU = &H20
        OLECMDF_ENABLED = &H2
        OLECMDF_INVISIBLE = &H10
        OLECMDF_LATCHED = &H4
        OLECMDF_NINCHED = &H8
        OLECMDF_SUPPORTED = &H1
    End Enum
    Public Enum OLECMDEXECOPT
        OLECMDEXECOPT_DODEFAULT = &H0
        OLECMDEXECOPT_DONTPROMPTUSER = &H2
        OLECMDEXECOPT_PROMPTUSER = &H1
        OLECMDEXECOPT_SHOWHELP = &H3
    End Enum
    Public Enum OLECMDID
        OLECMDID_FIND = &H20
        OLECMDID_ONUNLOAD = &H25
        OLECMDID_PRINT = &H6
        OLECMDID_PRINTPREVIEW = &H7
    End Enum
End Namespace
