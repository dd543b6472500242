''' <summary>
''' Shows the fix history of one compiler error. The constructor that takes a CompilerErrorTable
''' fills the list view with one row per history entry. Each row is tagged with that entry's Id, and
''' rows whose trimmed line text changed are highlighted. Double-clicking a row reads the Id back
''' and opens a frmCompilerErrorFix for it.
''' </summary>
Public NotInheritable Class frmLineFixHistory

#Region "Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "New Subroutines"
    Public Sub New(ByVal ce As vbtocsdll.CompilerErrorTable)
        Me.New()
        modVbtocs.SetLanguageName(Me.lblTargetLineNbr)
        modVbtocs.SetLanguageName(chTargetLineAfter)
        modVbtocs.SetLanguageName(chTargetLineBefore)
        Me.lblVbLineText.Text = ce.VBLineText.Trim
        Me.lblVbLineNbr.Text = ce.VBLineNbr
        Me.lblCsLineNbr.Text = ce.LineNbr
        ' Cols(6) gives seven slots, indices 0 to 6, one per list view column.
        Dim Cols(6) As String
        Dim lvItem As New ListViewItem(Cols)
        Dim fixCe As vbtocsdll.CompilerErrorTable

        For Each fixCe In ce.LineFixHistory()
            Cols(0) = fixCe.PassNbr
            Cols(1) = fixCe.ErrorNumber
            Cols(2) = fixCe.ErrorText
            Cols(3) = fixCe.BeforeLineText.Trim
            Cols(4) = fixCe.AfterLineText.Trim
            Cols(5) = CStr(fixCe.NbrUsedLines)
            Cols(6) = CStr(fixCe.NbrAvailableLines)
            ' Each history entry gets its own item built from the refilled Cols array.
            lvItem = New ListViewItem(Cols)
            lvItem.Tag = fixCe.Id
            ' Salmon marks a pass that changed the line, while equal trimmed text keeps the
            ' default color.
            If fixCe.BeforeLineText.Trim <> fixCe.AfterLineText.Trim Then
                lvItem.BackColor = Color.Salmon
            End If
            Me.lvErrors.Items.Add(lvItem)
        Next
    End Sub
#End Region

#Region "Event Handlers"

    Private Sub lvErrors_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvErrors.DoubleClick
        Try
            Dim ceid As Integer
            Dim li As ListViewItem

            li = lvErrors.SelectedItem()
            If li Is Nothing Then
                Exit Sub
            End If
            ceid = CInt(li.Tag)
            ' A tag Id of zero ends the handler without opening a fix form.
            If ceid = 0 Then
                Exit Sub
            End If
            Dim ctce As New frmCompilerErrorFix(New vbtocsdll.CompilerErrorTable(ceid))
            ctce.Show()
        Catch ex As Exception
            vbtocsdll.ModMain.HandleException(ex)
        End Try
    End Sub
#End Region
End Class
