' Holds shared helpers for the main window's menu and toolbar. They switch the cursor, end the
' program, open the conversion, registration and help forms, hand files or web pages to the shell,
' fill tagged controls from a row, and swap "C#" in interface text for the target language name.
' Converting one project takes two steps. The parameterless ConvertProject picks a .vbproj and
' checks that it matches the running framework. The overload can then offer to skip a project
' already converted, and otherwise opens the checking-status form. Several helpers silently
' discard any exception.
Option Explicit On 
Option Strict On
Module modVbtocs

#Region " Mouse and Exit "
    Public Sub MouseBusy()
        Try
            Cursor.Current = Cursors.WaitCursor
            ' DoEvents lets the new cursor paint before the caller begins long work on the UI
            ' thread.
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub MouseNormal()
        Try
            Cursor.Current = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub MouseHand()
        Try
            Cursor.Current = Cursors.Hand
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub EndProgram()
        Try
            End
        Catch
        End Try
    End Sub

#End Region

#Region " Actions from Menu and Toolbar "

    Public Sub ConvertProject()
        Try
            Dim o As New System.Windows.Forms.OpenFileDialog
            o.CheckFileExists = True
            o.Title = "Pick VB.Net Project to Convert"
            o.AddExtension = True
            o.Filter = "VB.Net Project Files|*.vbproj"
            o.DefaultExt = ".vbproj"
            o.Multiselect = False
            ' The dialog's result is not checked. A cancelled dialog leaves FileName empty, which
            ' the next line treats as a cancel.
            o.ShowDialog()
            If o.FileName = "" Then Return

            ' The project's format must match the framework this build runs on. A 2005 project is
            ' refused unless the build runs on framework 2.0, and an older project is refused when
            ' it does.
            If ModMain.IsVS2005ProjectFile(o.FileName) Then
                If Not ModMain.IsDotNetFramework20 Then
                    MsgBox("This is a Visual Basic 2005 project.  It must be converted with the 2005 version of the " + ModCSharp.program, MsgBoxStyle.Critical, "VB 2005 Project")
                    Return
                End If
            Else
                If ModMain.IsDotNetFramework20 Then
                    MsgBox("This is a Visual Basic 2002/2003 project.  It must be converted with the 2002/2003 version of the " + ModCSharp.program, MsgBoxStyle.Critical, "VB 2002/2003 Project")
                    Return
                End If
            End If

            ConvertProject(o.FileName)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert Project")
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when the prompt setting is on and the project's table marks it as converted. The
    ''' user may then convert again, cancel, or open the earlier results in the files view. Any
    ''' action value not listed falls through to conversion, just as ConvertAgain does.
    ''' </summary>
    Public Sub ConvertProject(ByVal fileName As String)
        Try
            If ApplicationSettings.PromptIfAlreadyConverted Then
                If ProjectTable.Exists(fileName) Then
                    Dim pt As New ProjectTable(fileName)
                    If pt.IsConverted Then
                        Dim accr As New frmAlreadyConverted
                        accr.ShowDialog()

                        ' The choice is read through the form's name rather than through accr.
                        Select Case frmAlreadyConverted.Action
                            Case ActionList.ConvertAgain
                                'chug along
                            Case ActionList.DontConvert
                                Return
                            Case ActionList.ShowPrevious
                                Dim v As New frmProjectResults(fileName, InitialView.Files)
                                v.Show()
                                Return
                        End Select
                    End If
                End If
            End If

            Dim fs As New frmCheckingStatus(fileName)
            ' Show is modeless, so this method returns while checking proceeds in the new form.
            fs.Show()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert Project")
        End Try
    End Sub

    Public Sub ConvertMultipleProjects()
        Try
            Dim g As New frmOpenOrCreateProjectGroup
            g.Show()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub UnlockProgram()
        Try
            Dim dr As New frmEnterRegistrationCode
            dr.ShowDialog()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub BuyProgram()
        Try
            System.Diagnostics.Process.Start("http://www.regnow.com/softsell/nph-softsell.cgi?item=11360-1")
        Catch ex As Exception
        End Try
    End Sub

    Public Sub LorneRexWebsite()
        Try
            System.Diagnostics.Process.Start("http://www.lornerex.com")
        Catch
        End Try
    End Sub

    Public Sub ShowHelp(ByVal topic As HelpTopic)
        Try
            Dim h As New frmHelp(topic)
            h.Show()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Process.Start opens the path through the shell, so documents launch in their associated
    ''' application. Failures are ignored.
    ''' </summary>
    Public Sub StartFile(ByVal fileName As String)
        Try
            System.Diagnostics.Process.Start(fileName)
        Catch
        End Try
    End Sub

#End Region

#Region " Populate from Row "

    ''' <summary>
    ''' Walks the control tree depth first. Any control whose Tag equals a row key, ignoring case
    ''' and surrounding spaces, takes that key's value as its Text. For example, Tag " name "
    ''' matches key "NAME". Controls with no Tag are skipped.
    ''' </summary>
    Public Sub PopulateFromRow(ByVal ctrl As Control, ByVal row As Hashtable)
        For Each c As Control In ctrl.Controls
            PopulateFromRow(c, row)
            For Each i As String In row.Keys
                If c.Tag IsNot Nothing Then
                    If CStr(c.Tag).ToUpper.Trim = i.ToUpper.Trim Then
                        c.Text = CStr(row(i))
                    End If
                End If
            Next
        Next
    End Sub

#End Region

#Region " Set Text in Various Objects based on Target Language "

    ''' <summary>
    ''' Every overload replaces each "C#" in the item's text with the target language name and
    ''' leaves the rest of the text unchanged.
    ''' </summary>
    Public Sub SetLanguageName(ByVal c As Windows.Forms.Control)
        c.Text = c.Text.Replace("C#", ModCSharp.TargetLanguageName)
    End Sub

    Public Sub SetLanguageName(ByVal c As Windows.Forms.ToolBarButton)
        c.Text = c.Text.Replace("C#", ModCSharp.TargetLanguageName)
    End Sub

    Public Sub SetLanguageName(ByVal c As Windows.Forms.ColumnHeader)
        c.Text = c.Text.Replace("C#", ModCSharp.TargetLanguageName)
    End Sub

    Public Sub SetLanguageName(ByVal c As Windows.Forms.MenuItem)
        c.Text = c.Text.Replace("C#", ModCSharp.TargetLanguageName)
    End Sub

    ''' <summary>
    ''' The highlight panel carries two strings, so both the title and the description are
    ''' rewritten.
    ''' </summary>
    Public Sub SetLanguageName(ByVal c As HighlightPanel.HighlightPanel)
        c.Description = c.Description.Replace("C#", ModCSharp.TargetLanguageName)
        c.Title = c.Title.Replace("C#", ModCSharp.TargetLanguageName)
    End Sub

#End Region

End Module
