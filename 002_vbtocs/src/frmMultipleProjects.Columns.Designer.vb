Partial Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

    Friend WithEvents chProblems As System.Windows.Forms.ColumnHeader
    Friend WithEvents chNotes As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPctAccurate As System.Windows.Forms.ColumnHeader

End Class
