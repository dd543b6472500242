' Shows a list of compiler errors, one row per error with its number, text, line and matching
' source line, and opens a detail dialog for the row a user double-clicks. Each row's Tag stores
' its index in the kept collection, so the handler can find that error again.
Imports System.CodeDom.Compiler

Public NotInheritable Class frmVbCompilerErrors

    Private m_CompilerErrors As CompilerErrorCollection

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal compilerErrors As CompilerErrorCollection, ByVal vbText As String)
        Me.New()

        Dim lines() As String
        Dim aSub() As String
        Dim err As CompilerError
        Dim lvi As ListViewItem
        Dim i As Integer

        lines = Split(vbText, vbCrLf)
        m_CompilerErrors = compilerErrors

        i = 0
        For Each err In m_CompilerErrors
            ReDim aSub(3)
            aSub(0) = err.ErrorNumber
            aSub(1) = err.ErrorText
            aSub(2) = CStr(err.Line)
            Try
                ' err.Line counts from one and the split array from zero, so subtract one. A line
                ' outside the text leaves an empty cell through the Catch.
                aSub(3) = lines(err.Line - 1)
            Catch
                aSub(3) = ""
            End Try
            lvi = New ListViewItem(aSub)
            lvi.Tag = i
            lvErrors.Items.Add(lvi)
            i += 1
        Next

    End Sub

    Private Sub lvErrors_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvErrors.DoubleClick

        Dim lvi As ListViewItem
        Dim ndx As Integer
        Dim f As frmVBCompilerError

        lvi = lvErrors.SelectedItem()
        If IsNothing(lvi) Then
            Exit Sub
        End If

        ndx = CInt(lvi.Tag)
        ' The row's source-line text goes to the dialog, so it is not split again.
        f = New frmVBCompilerError(m_CompilerErrors.Item(ndx), lvi.SubItems(3).Text)
        Try
            f.ShowDialog()
        Finally
            f.Dispose()
        End Try

    End Sub
End Class
