''' <summary>
''' Lists the pass-by-pass fix history of one compiler error line, showing its source and target
''' line numbers and text, and opens the detail fix form for a history entry on double-click. The
''' constructor taking the error record fills the labels and the list, storing each entry's Id in
''' its row Tag for the double-click handler to read.
''' </summary>
Public NotInheritable Class frmLineFixHistory

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal ce As CompilerErrorTable)

        Me.New()
        SetLanguageName(lblTargetLineNbr)
        SetLanguageName(chTargetLineAfter)
        SetLanguageName(chTargetLineBefore)
        lblVbLineText.Text = ce.VBLineText.Trim
        lblVbLineNbr.Text = ce.VBLineNbr
        lblCsLineNbr.Text = ce.LineNbr
        ' Upper bound 6 gives seven slots, one per list column, filled in column order below.
        Dim lvText(6) As String
        Dim lvitem As New ListViewItem(lvText)
        For Each item As CompilerErrorTable In ce.LineFixHistory
            lvText(0) = item.PassNbr
            lvText(1) = item.ErrorNumber
            lvText(2) = item.ErrorText
            lvText(3) = item.BeforeLineText.Trim
            lvText(4) = item.AfterLineText.Trim
            lvText(5) = item.NbrUsedLines
            lvText(6) = item.NbrAvailableLines
            lvitem = New ListViewItem(lvText)
            lvitem.Tag = item.Id
            ' Rows where the pass changed the line text, ignoring leading and trailing spaces, are
            ' highlighted.
            If item.BeforeLineText.Trim <> item.AfterLineText.Trim Then
                lvitem.BackColor = Color.Salmon
            End If
            lvErrors.Items.Add(lvitem)
        Next

    End Sub

    Private Sub lvErrors_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvErrors.DoubleClick

        Try
            Dim lvitem As ListViewItem = lvErrors.SelectedItem
            If lvitem Is Nothing Then Return
            Dim passId As Integer = lvitem.Tag
            ' Rows tagged with an Id of zero are skipped rather than loaded.
            If passId = 0 Then Return
            Dim formFix As New frmCompilerErrorFix(New CompilerErrorTable(passId))
            formFix.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
End Class
