Imports vbtocsdll

Module modVbtocs
    ''' <summary>
    ''' DoEvents processes pending messages so the new cursor shows before the caller starts
    ''' blocking work. Any failure is ignored.
    ''' </summary>
    Public Sub MouseBusy()
        Try
            Cursor.Current = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub MouseNormal()
        Try
            Cursor.Current = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub MouseHand()
        Try
            Cursor.Current = Cursors.Hand
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' End halts the process at once, so form closing events do not run.
    ''' </summary>
    Public Sub EndProgram()
        Try
            End
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ConvertProject()
        Try
            ' ask user to pick a file to convert
            Dim dialog As OpenFileDialog
            dialog = New OpenFileDialog
            dialog.CheckFileExists = True
            dialog.Title = "Pick VB.Net Project to Convert"
            dialog.AddExtension = True
            dialog.Filter = "VB.Net Project Files|*.vbproj"
            dialog.DefaultExt = ".vbproj"
            dialog.Multiselect = False
            ' The dialog result is not read. Cancel is detected by the empty FileName tested next.
            dialog.ShowDialog()

            ' if user hit Cancel, then ignore this request
            If dialog.FileName = "" Then Exit Sub

            ' Check project file version and .Net project type
            If IsVS2005ProjectFile(dialog.FileName) Then
                ' it's a Visual Basic 2005 project
                ' make sure the converter is for 2005 and above
                If Not IsDotNetFramework20 Then
                    MsgBox("This is a Visual Basic 2005 project.  It must be converted with the 2005 version of the " & program, MsgBoxStyle.Critical, "VB 2005 Project")
                    Exit Sub
                End If
            Else
                ' it's a VB 2002/2003 project
                ' make sure the converter is not 2005 or later
                If IsDotNetFramework20 Then
                    MsgBox("This is a Visual Basic 2002/2003 project.  It must be converted with the 2002/2003 version of the " & program, MsgBoxStyle.Critical, "VB 2002/2003 Project")
                    Exit Sub
                End If
            End If

            ' it's the correct version, convert it
            ConvertProject(dialog.FileName)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert Project")
        End Try
    End Sub

    Public Sub ConvertProject(ByVal fileName As String)
        Try
            ' The prompt appears only when the setting is on and a stored record exists. Otherwise
            ' conversion starts straight away.
            If ApplicationSettings.PromptIfAlreadyConverted AndAlso _
                ProjectTable.Exists(fileName) Then
                ' check if project is already converted
                Dim projectCurrent As New ProjectTable(fileName)

                If projectCurrent.IsConverted Then
                    ' project is already converted
                    ' prompt user to see if they want to
                    ' show previous results
                    ' convert project again, or
                    ' don't convert project without showing previous results

                    ' show annoy box
                    Dim frm As New frmAlreadyConverted
                    frm.ShowDialog()

                    ' Action is read through the form's type name, not through frm. A value
                    ' matching no case falls through to converting.
                    Select Case frmAlreadyConverted.Action
                        Case ActionList.ConvertAgain
                            ' continue on
                        Case ActionList.DontConvert
                            ' don't convert, return
                            Exit Sub
                        Case ActionList.ShowPrevious
                            ' show previous results, return
                            Dim f As New frmProjectResults(fileName, InitialView.Files)
                            ' The results form is modeless, so this method returns while it stays
                            ' open.
                            f.Show()
                            Exit Sub
                    End Select
                End If
            End If

            ' now the user is ready to convert the project
            Dim check As New frmCheckingStatus(fileName)
            ' This form is modeless, so the conversion carries on from it after this method has
            ' returned.
            check.Show()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert Project")
        End Try
    End Sub

    Public Sub ConvertMultipleProjects()
        Try
            ' show the dialog to open or create projects
            Dim frm As New frmOpenOrCreateProjectGroup()
            frm.Show()

        Catch ex As Exception
        End Try
    End Sub

    Public Sub UnlockProgram()
        Try
            Dim frm As New frmEnterRegistrationCode
            frm.ShowDialog()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub BuyProgram()
        Try
            ' Opens the page with the shell. Any failure to launch is ignored.
            System.Diagnostics.Process.Start("http://www.regnow.com/softsell/nph-softsell.cgi?item=YOUR-ITEM-ID")
        Catch ex As Exception
        End Try
    End Sub

    Public Sub LorneRexWebsite()
        Try
            System.Diagnostics.Process.Start("http://www.converter-vendor.example")
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ShowHelp(ByVal topic As HelpTopic)
        Try
            ' popup help form so user can find out information about the project
            Dim frm As New frmHelp(topic)
            frm.Show()

        Catch ex As Exception
            ' Unlike the other helpers, a failure here is written to the console instead of being
            ' dropped.
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Public Sub StartFile(ByVal fileName As String)
        Try
            ' The shell opens fileName with its associated program. Failures are ignored.
            System.Diagnostics.Process.Start(fileName)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills every nested control whose Tag equals a row key, ignoring case and outer spaces. Name
    ''' is not used. For example, Tag " city " matches key "CITY".
    ''' </summary>
    Public Sub PopulateFromRow(ByVal ctrl As Control, ByVal row As Hashtable)
        ' for each control in the form
        Dim c As Control
        ' Recursing first sets a control's children, at any depth, before the control itself.
        For Each c In ctrl.Controls
            ' loop recursively, so all other controls are set
            PopulateFromRow(c, row)

            ' if the control's name matches the column name exactly
            ' then set the control's value to the column's value
            Dim columnName As String
            For Each columnName In row.Keys
                ' A Tag that is not a String throws InvalidCastException here, and nothing in this
                ' method catches it.
                If Not c.Tag Is Nothing AndAlso _
                    CType(c.Tag, String).ToUpper.Trim = columnName.ToUpper.Trim() Then

                    ' If several keys match after trimming and casing, the last one in Hashtable
                    ' enumeration order wins, and that order is not defined.
                    c.Text = CType(row(columnName), String)
                End If

            Next
        Next


    End Sub

    Public Sub SetLanguageName(ByVal c As Control)
        ' Replaces every case-sensitive "C#". Calling it again changes nothing unless
        ' TargetLanguageName itself contains "C#".
        c.Text = c.Text.Replace("C#", ModCSharp.TargetLanguageName)
    End Sub

    Public Sub SetLanguageName(ByVal c As ToolBarButton)
        c.Text = c.Text.Replace("C#", ModCSharp.TargetLanguageName)
    End Sub

    Public Sub SetLanguageName(ByVal c As ColumnHeader)
        c.Text = c.Text.Replace("C#", ModCSharp.TargetLanguageName)
    End Sub

    Public Sub SetLanguageName(ByVal c As MenuItem)
        c.Text = c.Text.Replace("C#", ModCSharp.TargetLanguageName)
    End Sub

    Public Sub SetLanguageName(ByVal c As HighlightPanel.HighlightPanel)
        c.Description = c.Description.Replace("C#", ModCSharp.TargetLanguageName)
        c.Title = c.Title.Replace("C#", ModCSharp.TargetLanguageName)
    End Sub
End Module

Public Enum ActionList
    ConvertAgain
    DontConvert
    ShowPrevious
End Enum

Public Enum InitialView
    Files
    Problems
    Notes
    Errors
End Enum

Public Enum HelpTopic
    Introduction
    Faq
    Features
    TopTen
    ConvertProject
    ConvertMultipleProjects
    ConvertScript
    UseCommandLine
End Enum
