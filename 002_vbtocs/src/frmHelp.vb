''' <summary>
''' Shows help pages in an embedded web browser, chosen from a tree of topic nodes. Selecting a
''' node, whether the user does it or the topic constructor does it through SelectNodeNamed, raises
''' AfterSelect, which maps the node's text to an HTML file and loads it. Menu items and toolbar
''' buttons call the same private helpers for navigation, printing and clipboard commands, and each
''' helper ignores errors from the browser. Node texts and button captions act as lookup keys, so
''' they must match the strings in the code exactly.
''' </summary>
Public Class frmHelp

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	''' <summary>
	''' Opens the form on a given topic. The enum value is used as an index into the name array, so
	''' its order must match the array's, and a value outside 0 to 7 throws. The "What's New" node
	''' has no entry here, so it cannot be chosen through this constructor.
	''' </summary>
	Public Sub New(ByVal topic As HelpTopic)
		MyClass.New ()

		Dim helpNodeNames As String() = New String() { _
			"Introduction", _
			"Frequently Asked Questions", _
			"Program Features", _
			"Top Ten Reasons to Convert to C#", _
			"Convert a VB.Net Project to C#", _
			"Convert Multiple Projects to C#", _
			"Convert a VB.Net Script to C#", _
			"Use the Command Line Interface" _
		}

		' Setting the selected node raises AfterSelect, which loads the page. This happens before
		' Load runs ExpandAll.
		SelectNodeNamed (tvHelp.Nodes, helpNodeNames(CInt (topic)))
	End Sub

	''' <summary>
	''' Depth-first search that selects a node whose text equals nodeName. Return leaves only the
	''' current level, so the caller's loop goes on after a match. If two nodes share a text, a
	''' later one can replace the selection.
	''' </summary>
	Private Sub SelectNodeNamed (ByVal nodes As TreeNodeCollection, ByVal nodeName As String)
		Dim node As TreeNode
		For Each node In nodes
			If node.Text = nodeName Then
				tvHelp.SelectedNode = node
				tvHelp.Refresh ()
				Return

			Else
				SelectNodeNamed (node.Nodes, nodeName)
			End If
		Next 
	End Sub

	Private Sub LoadHtmlFile (ByVal fileName As String)
		' The path is built by appending "Help\" and the file name directly to the string
		' ApplicationStartupPath returns.
		AxWebBrowser1.Navigate2 (ApplicationStartupPath () & "Help\" & fileName)
	End Sub

	Private Sub tvHelp_AfterSelect (ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvHelp.AfterSelect
		' Node text is the key, so a node whose text matches no case leaves the current page
		' unchanged.
		Select Case tvHelp.SelectedNode.Text
			Case "Introduction"
				LoadHtmlFile ("Welcome.htm")
			Case "Program Features"
				LoadHtmlFile ("Features.htm")
			Case "Frequently Asked Questions"
				LoadHtmlFile ("faq.htm")
			Case "Top Ten Reasons to Convert to C#"
				LoadHtmlFile ("TopTen.htm")
			Case "Convert a VB.Net Project to C#"
				LoadHtmlFile ("ConvertProject.htm")
			Case "Convert Multiple Projects to C#"
				LoadHtmlFile ("ConvertMultiple.htm")
			Case "Convert a VB.Net Script to C#"
				LoadHtmlFile ("ConvertScript.htm")
			Case "Use the Command Line Interface"
				LoadHtmlFile ("UseCommandLine.htm")
			Case "What's New in Version 1.31"
				LoadHtmlFile ("WhatsNew131.htm")
		End Select
	End Sub

	Private Sub mnuExit_Click (ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
		Me.Close ()
	End Sub

	''' <summary>
	''' Home, Back and Forward ignore any error, so a failed navigation does not reach the user.
	''' </summary>
	Private Sub Home ()
		Try
			LoadHtmlFile ("Welcome.htm")
		Catch
		End Try
	End Sub

	Private Sub Back ()
		Try
			AxWebBrowser1.GoBack ()
		Catch
		End Try
	End Sub

	Private Sub Forward ()
		Try
			AxWebBrowser1.GoForward ()
		Catch
		End Try
	End Sub

	Private Sub ToolBar1_ButtonClick (ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
		' Buttons are matched by caption, so changing a caption in the designer stops that button
		' from working. Page Setup has no button and can only be reached from the menu.
		Select Case e.Button.Text
			Case "Home"
				Home ()
			Case "Back"
				Back ()
			Case "Forward"
				Forward ()
            Case "Buy..."
                BuyProgram()
            Case "LorneRex Website..."
                LorneRexWebsite()
            Case "Print..."
                Print ()
            Case "Print Preview..."
                PrintPreview()
		End Select
	End Sub

	Private Sub frmHelp_Load (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		tvHelp.ExpandAll ()
	End Sub

	Private Sub PageSetup()
		Try
			AxWebBrowser1.ExecWB(SHDocVw.OLECMDID.OLECMDID_PAGESETUP, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, 0, 0)
		Catch
		End Try
	End Sub

	''' <summary>
	''' The cursor is set to busy before the browser command runs. It is reset in Finally, so it
	''' comes back even if the command throws.
	''' </summary>
	Private Sub Print ()
		Try
			MouseBusy ()
			AxWebBrowser1.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINT, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, 0, 0)
		Catch
		Finally
			MouseNormal ()
		End Try
	End Sub

	Private Sub PrintPreview()
		Try
			MouseBusy ()
			AxWebBrowser1.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINTPREVIEW, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, 0, 0)
		Catch
		Finally
			MouseNormal ()
		End Try
	End Sub

	Private Sub mnuBuyProgram_Click (ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBuyProgram.Click
        BuyProgram()
	End Sub

	Private Sub mnuLorneRexWebsite_Click (ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLorneRexWebsite.Click
        LorneRexWebsite()
	End Sub

	Private Sub mnuHome_Click (ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHome.Click
		Home ()
	End Sub

	Private Sub mnuBack_Click (ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBack.Click
		Back ()
	End Sub

	Private Sub mnuForward_Click (ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuForward.Click
		Forward ()
	End Sub

	Private Sub mnuPageSetup_Click (ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageSetup.Click
		PageSetup ()
	End Sub

	Private Sub mnuPrint_Click (ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
		Print ()
	End Sub

	Private Sub mnuPrintPreview_Click (ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrintPreview.Click
		PrintPreview ()
	End Sub

	Private Sub mnuCopy_Click (ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
		Try
			' Copy and Select All act on the page in the browser and ignore errors, the same as
			' the other helpers.
			AxWebBrowser1.ExecWB(SHDocVw.OLECMDID.OLECMDID_COPY, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, 0, 0)
		Catch
		End Try
	End Sub

	Private Sub mnuSelectAll_Click (ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
		Try
			AxWebBrowser1.ExecWB(SHDocVw.OLECMDID.OLECMDID_SELECTALL, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, 0, 0)
		Catch
		End Try
	End Sub

End Class
