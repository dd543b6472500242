' Stands in for SHDocVw.OLECMDID and SHDocVw.OLECMDEXECOPT (Interop.SHDocVw, the Internet Explorer
' type library): the commands that AxWebBrowser.ExecWB carries out.

Namespace Global.SHDocVw

    Public Enum OLECMDID
        OLECMDID_PRINT = 6
        OLECMDID_PRINTPREVIEW = 7
        OLECMDID_PAGESETUP = 8
        OLECMDID_COPY = 12
        OLECMDID_SELECTALL = 17
    End Enum

    Public Enum OLECMDEXECOPT
        OLECMDEXECOPT_DODEFAULT = 0
    End Enum

End Namespace
