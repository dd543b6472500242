' Shows the converter's options and keeps them in step with the shared values in
' vbtocsdll.ApplicationSettings. On load, the two combo boxes are filled from the settings'
' action-string lists, and then every control is set from its current setting. After that, each
' checkbox or combo-box change writes its value straight back to ApplicationSettings, so there is
' no separate save or cancel step. Any exception raised while reading or writing a setting is
' passed to vbtocsdll.HandleException rather than left to escape the event.
Imports vbtocsdll.ApplicationSettings
Partial Public Class frmOptions

	''' <summary>
	''' InitializeComponent creates the controls that the Handles clauses below are bound to, so it
	''' must run before any of those events can fire.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	''' <summary>
	''' Every checkbox handler in this form follows the same pattern: it copies the box's new
	''' Checked state into one ApplicationSettings property as soon as it changes, with no
	''' confirmation step.
	''' </summary>
	Private Sub chkIsNothing_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsNothing.CheckedChanged
		Try
			' The sender is the checkbox that raised the event, so the cast cannot fail unless the
			' handler is also attached to some other kind of control.
			vbtocsdll.ApplicationSettings.ConvertIsNothing = CType(sender, CheckBox).Checked
		Catch ex As Exception
			' Failures are passed to the shared handler instead of propagating, so a bad setting
			' write does not end the event loop.
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' Like every handler here, this only fires when the Checked value actually changes, including
	''' changes made by LoadOptions or the select links.
	''' </summary>
	Private Sub chkChr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkChr.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertChrFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkLen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLen.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertLenFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkUCase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUCase.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertUCaseFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkLCase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLCase.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertLCaseFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkLeft_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLeft.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertLeftFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkRight_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRight.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertRightFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkRTrim_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRTrim.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertRTrimFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkLTrim_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLTrim.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertLTrimFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkTrim_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTrim.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertTrimFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' The Mid, Replace, Split and Join handlers each map one box to exactly one Convert*Function
	''' setting, and the box and setting names match.
	''' </summary>
	Private Sub chkMid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMid.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertMidFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkReplace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReplace.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertReplaceFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkSplit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSplit.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertSplitFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkJoin_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkJoin.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertJoinFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkMsgBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMsgBox.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertMsgBoxFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' Ticks each checkbox on the VBNamespace tab page; each box that changes raises its own
	''' CheckedChanged, and that handler writes the setting, so this link never touches
	''' ApplicationSettings directly.
	''' </summary>
	Private Sub llSelectAllVBNamespace_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSelectAllVBNamespace.LinkClicked
		Try
			Dim ctl As Control
			' Controls holds only direct children, so a checkbox placed inside a container on this
			' tab would be skipped.
			For Each ctl In Me.tpVBNamespace.Controls
				If TypeOf ctl Is CheckBox Then
					CType(ctl, CheckBox).Checked = True
				End If
			Next
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' Mirrors the select-all link, setting Checked to False so that each box which changes clears
	''' its setting through its own handler.
	''' </summary>
	Private Sub llSelectNoneVBNamespace_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSelectNoneVBNamespace.LinkClicked
		Try
			Dim ctl As Control
			For Each ctl In Me.tpVBNamespace.Controls
				If TypeOf ctl Is CheckBox Then
					CType(ctl, CheckBox).Checked = False
				End If
			Next
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' Loading runs once, when the form is first shown; an error in either step goes to the shared
	''' handler and leaves the rest of that step's controls unset.
	''' </summary>
	Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Try
			' The lists have to be filled before LoadOptions assigns the combo boxes' Text, so
			' that the assigned text can match an item that already exists.
			LoadComboBoxes()
			LoadOptions()
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' Clearing before adding means a second call replaces the lists rather than duplicating
	''' entries; each list shows the strings in the order ApplicationSettings enumerates them.
	''' </summary>
	Private Sub LoadComboBoxes()
		Dim s As String
		Me.cboAfterChecking.Items.Clear()
		For Each s In vbtocsdll.ApplicationSettings.AfterCheckingActionStrings
			Me.cboAfterChecking.Items.Add(s)
		Next
		Me.cboAfterConverting.Items.Clear()
		For Each s In vbtocsdll.ApplicationSettings.AfterConvertingActionStrings
			Me.cboAfterConverting.Items.Add(s)
		Next
	End Sub

	''' <summary>
	''' Copies every setting into its control. Any assignment that changes a control's state raises
	''' that control's change handler, which writes the same value back to ApplicationSettings.
	''' </summary>
	Private Sub LoadOptions()
		Me.chkPromptForAlreadyConverted.Checked = vbtocsdll.ApplicationSettings.PromptIfAlreadyConverted
		' The combo boxes are given the saved action string as text rather than an index, so the
		' stored value is shown even though it is held as a string.
		Me.cboAfterChecking.Text = vbtocsdll.ApplicationSettings.AfterCheckingForProblemsActionString
		Me.cboAfterConverting.Text = vbtocsdll.ApplicationSettings.AfterConvertingActionString
		Me.chkPlusPlus.Checked = vbtocsdll.ApplicationSettings.ConvertToPlusPlus
		Me.chkMinusMinus.Checked = vbtocsdll.ApplicationSettings.ConvertToMinusMinus
		Me.chkCreateTempForRef.Checked = vbtocsdll.ApplicationSettings.CreateTempVarForRef
		Me.chkDeadCode.Checked = vbtocsdll.ApplicationSettings.CommentOutDeadCode

		' VBNamespace options
		Me.chkIsNothing.Checked = vbtocsdll.ApplicationSettings.ConvertIsNothing
		' The VBNamespace boxes are loaded in alphabetical order rather than in handler order; the
		' order does not matter because each box is independent of the others.
		Me.chkChr.Checked = vbtocsdll.ApplicationSettings.ConvertChrFunction
		Me.chkJoin.Checked = vbtocsdll.ApplicationSettings.ConvertJoinFunction
		Me.chkLCase.Checked = vbtocsdll.ApplicationSettings.ConvertLCaseFunction
		Me.chkLeft.Checked = vbtocsdll.ApplicationSettings.ConvertLeftFunction
		Me.chkLen.Checked = vbtocsdll.ApplicationSettings.ConvertLenFunction
		Me.chkLTrim.Checked = vbtocsdll.ApplicationSettings.ConvertLTrimFunction
		Me.chkMid.Checked = vbtocsdll.ApplicationSettings.ConvertMidFunction
		Me.chkMsgBox.Checked = vbtocsdll.ApplicationSettings.ConvertMsgBoxFunction
		Me.chkReplace.Checked = vbtocsdll.ApplicationSettings.ConvertReplaceFunction
		Me.chkRight.Checked = vbtocsdll.ApplicationSettings.ConvertRightFunction
		Me.chkRTrim.Checked = vbtocsdll.ApplicationSettings.ConvertRTrimFunction
		Me.chkSplit.Checked = vbtocsdll.ApplicationSettings.ConvertSplitFunction
		Me.chkTrim.Checked = vbtocsdll.ApplicationSettings.ConvertTrimFunction
		Me.chkUCase.Checked = vbtocsdll.ApplicationSettings.ConvertUCaseFunction
		' UBound, LBound and IIF have their handlers further down the file, but they are loaded
		' together with the other VBNamespace boxes.
		Me.chkUBound.Checked = vbtocsdll.ApplicationSettings.ConvertUBoundFunction
		Me.chkLBound.Checked = vbtocsdll.ApplicationSettings.ConvertLBoundFunction
		Me.chkIIF.Checked = vbtocsdll.ApplicationSettings.ConvertIIFFunction

		' With options
		Me.chkWithMethod.Checked = vbtocsdll.ApplicationSettings.WithMethodTempVar
		' The four With options each decide separately whether a temporary variable is used, by
		' target kind: method, property, unknown or variable.
		Me.chkWithProperty.Checked = vbtocsdll.ApplicationSettings.WithPropertyTempVar
		Me.chkWithUnknown.Checked = vbtocsdll.ApplicationSettings.WithUnknownTempVar
		Me.chkWithVariable.Checked = vbtocsdll.ApplicationSettings.WithVariableTempVar
	End Sub

	''' <summary>
	''' This handler is stored like the others, as soon as the box changes.
	''' </summary>
	Private Sub chkPromptForAlreadyConverted_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPromptForAlreadyConverted.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.PromptIfAlreadyConverted = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' The value is read from the combo box's Text, which at this point holds the selected item.
	''' Typing into the box without choosing an item does not raise this event, so only selections
	''' are saved.
	''' </summary>
	Private Sub cboAfterChecking_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAfterChecking.SelectedIndexChanged
		Try
			vbtocsdll.ApplicationSettings.AfterCheckingForProblemsActionString = Me.cboAfterChecking.Text
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' Closing needs no save step, because every change has already been written to
	''' ApplicationSettings by its handler.
	''' </summary>
	Private Sub btlClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btlClose.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Saves the action string for after conversion the same way the after-checking combo box does,
	''' from Text once an item is selected.
	''' </summary>
	Private Sub cboAfterConverting_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAfterConverting.SelectedIndexChanged
		Try
			vbtocsdll.ApplicationSettings.AfterConvertingActionString = Me.cboAfterConverting.Text
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' UBound and LBound have separate settings, so enabling one does not enable the other.
	''' </summary>
	Private Sub chkUBound_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUBound.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertUBoundFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkLBound_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLBound.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertLBoundFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkIIF_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIIF.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertIIFFunction = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' Each With handler updates only its own TempVar setting and leaves the other three untouched.
	''' </summary>
	Private Sub chkWithVariable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithVariable.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.WithVariableTempVar = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkWithProperty_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithProperty.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.WithPropertyTempVar = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkWithMethod_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithMethod.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.WithMethodTempVar = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkWithUnknown_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithUnknown.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.WithUnknownTempVar = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' The increment and decrement options are independent settings, so either can be on without
	''' the other.
	''' </summary>
	Private Sub chkPlusPlus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPlusPlus.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertToPlusPlus = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	Private Sub chkMinusMinus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMinusMinus.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.ConvertToMinusMinus = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' Stores the choice for whether temporary variables are created for ref arguments.
	''' </summary>
	Private Sub chkCreateTempForRef_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCreateTempForRef.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.CreateTempVarForRef = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' The dead-code option is written immediately, like every other option on this form.
	''' </summary>
	Private Sub chkDeadCode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDeadCode.CheckedChanged
		Try
			vbtocsdll.ApplicationSettings.CommentOutDeadCode = CType(sender, CheckBox).Checked
		Catch ex As Exception
			vbtocsdll.HandleException(ex)
		End Try
	End Sub
End Class
