Partial Public Class frmMultipleProjects
    Inherits Form

#Region " Windows Form Designer generated code "


#End Region

End Class
