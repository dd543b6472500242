''' <summary>
''' Lets the user edit conversion options held in the shared ApplicationSettings object, with no
''' separate apply or cancel step. On load, the two combo boxes are filled from the settings'
''' action-string lists, and then each option control is set from its matching setting. After that,
''' each check box and combo box handler writes its control's new value straight back to
''' ApplicationSettings as soon as it changes, so closing the form leaves nothing still to save. The
''' select-all and select-none links work by flipping the check boxes on one tab page, which in turn
''' runs the per-box handlers. Each handler passes any exception to HandleException rather than
''' letting it escape the event.
''' </summary>
Public Class frmOptions
    ''' <summary>
    ''' sender is the check box whose state changed. If this handler were ever wired to a control
    ''' that is not a CheckBox, DirectCast would throw InvalidCastException, and the Catch below
    ''' would receive it. Every handler in this class maps one control to exactly one setting in
    ''' this same way.
    ''' </summary>
    Private Sub chkIsNothing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsNothing.CheckedChanged
        Try
            ApplicationSettings.ConvertIsNothing = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires while LoadOptions assigns Checked from ApplicationSettings,
    ''' whenever that value differs from the designer default. The handler then writes the value it
    ''' just read back into the same setting, so loading the form does not alter any setting.
    ''' </summary>
    Private Sub chkChr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChr.CheckedChanged
        Try
            ApplicationSettings.ConvertChrFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkLen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLen.CheckedChanged
        Try
            ApplicationSettings.ConvertLenFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkUCase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUCase.CheckedChanged
        Try
            ApplicationSettings.ConvertUCaseFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkLCase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLCase.CheckedChanged
        Try
            ApplicationSettings.ConvertLCaseFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLeft.CheckedChanged
        Try
            ApplicationSettings.ConvertLeftFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRight.CheckedChanged
        Try
            ApplicationSettings.ConvertRightFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkRTrim_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRTrim.CheckedChanged
        Try
            ApplicationSettings.ConvertRTrimFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkLTrim_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLTrim.CheckedChanged
        Try
            ApplicationSettings.ConvertLTrimFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkTrim_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTrim.CheckedChanged
        Try
            ApplicationSettings.ConvertTrimFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkMid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMid.CheckedChanged
        Try
            ApplicationSettings.ConvertMidFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkReplace_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReplace.CheckedChanged
        Try
            ApplicationSettings.ConvertReplaceFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkSplit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSplit.CheckedChanged
        Try
            ApplicationSettings.ConvertSplitFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkJoin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJoin.CheckedChanged
        Try
            ApplicationSettings.ConvertJoinFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkMsgBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMsgBox.CheckedChanged
        Try
            ApplicationSettings.ConvertMsgBoxFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only controls placed directly on tpVBNamespace are visited. A check box inside a group box
    ''' or panel on that page would be skipped, and so would check boxes on other tab pages.
    ''' </summary>
    Private Sub llSelectAllVBNamespace_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSelectAllVBNamespace.LinkClicked
        Try
            For Each c As Control In Me.tpVBNamespace.Controls
                If TypeOf c Is CheckBox Then
                    ' Setting Checked runs that box's CheckedChanged handler, and that handler is
                    ' what updates ApplicationSettings. Boxes that are already checked raise no
                    ' event. For example, with four boxes of which one is checked, three handlers
                    ' run and three settings become True.
                    DirectCast(c, CheckBox).Checked = True
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of the select-all link: clearing each direct-child check box triggers its handler,
    ''' which stores False in the matching setting. Boxes that are already unchecked raise no event.
    ''' </summary>
    Private Sub llSelectNoneVBNamespace_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSelectNoneVBNamespace.LinkClicked
        Try
            For Each c As Control In Me.tpVBNamespace.Controls
                If TypeOf c Is CheckBox Then
                    DirectCast(c, CheckBox).Checked = False
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Order matters here: the combo lists must hold their items before LoadOptions assigns their
    ''' Text, so that the stored action string can match an entry in the list.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadComboBoxes()
            LoadOptions()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clearing first keeps the lists free of duplicate entries if this runs more than once on the
    ''' same form instance.
    ''' </summary>
    Private Sub LoadComboBoxes()
        Me.cboAfterChecking.Items.Clear()
        ' These strings are the only choices offered. The chosen one is stored and restored as the
        ' entry's text rather than as its index.
        For Each actionString As String In ApplicationSettings.AfterCheckingActionStrings
            Me.cboAfterChecking.Items.Add(actionString)
        Next
        Me.cboAfterConverting.Items.Clear()
        For Each actionString As String In ApplicationSettings.AfterConvertingActionStrings
            Me.cboAfterConverting.Items.Add(actionString)
        Next

    End Sub
    ''' <summary>
    ''' Copies each setting into its control. Each assignment can fire that control's change
    ''' handler, which writes the same value back, so the order of these lines does not change the
    ''' resulting settings.
    ''' </summary>
    Private Sub LoadOptions()
        Me.chkPromptForAlreadyConverted.Checked = ApplicationSettings.PromptIfAlreadyConverted
        ' Assigning Text can select the list entry with that text and raise SelectedIndexChanged,
        ' whose handler then stores the same string back into the setting.
        Me.cboAfterChecking.Text = ApplicationSettings.AfterCheckingForProblemsActionString
        Me.cboAfterConverting.Text = ApplicationSettings.AfterConvertingActionString
        Me.chkPlusPlus.Checked = ApplicationSettings.ConvertToPlusPlus
        Me.chkMinusMinus.Checked = ApplicationSettings.ConvertToMinusMinus
        Me.chkCreateTempForRef.Checked = ApplicationSettings.CreateTempVarForRef
        Me.chkDeadCode.Checked = ApplicationSettings.CommentOutDeadCode
        Me.chkIsNothing.Checked = ApplicationSettings.ConvertIsNothing
        Me.chkChr.Checked = ApplicationSettings.ConvertChrFunction
        Me.chkJoin.Checked = ApplicationSettings.ConvertJoinFunction
        Me.chkLCase.Checked = ApplicationSettings.ConvertLCaseFunction
        Me.chkLeft.Checked = ApplicationSettings.ConvertLeftFunction
        Me.chkLen.Checked = ApplicationSettings.ConvertLenFunction
        Me.chkLTrim.Checked = ApplicationSettings.ConvertLTrimFunction
        Me.chkMid.Checked = ApplicationSettings.ConvertMidFunction
        Me.chkMsgBox.Checked = ApplicationSettings.ConvertMsgBoxFunction
        Me.chkReplace.Checked = ApplicationSettings.ConvertReplaceFunction
        Me.chkRight.Checked = ApplicationSettings.ConvertRightFunction
        Me.chkRTrim.Checked = ApplicationSettings.ConvertRTrimFunction
        Me.chkSplit.Checked = ApplicationSettings.ConvertSplitFunction
        Me.chkTrim.Checked = ApplicationSettings.ConvertTrimFunction
        Me.chkUCase.Checked = ApplicationSettings.ConvertUCaseFunction
        Me.chkUBound.Checked = ApplicationSettings.ConvertUBoundFunction
        Me.chkLBound.Checked = ApplicationSettings.ConvertLBoundFunction
        Me.chkIIF.Checked = ApplicationSettings.ConvertIIFFunction
        Me.chkWithMethod.Checked = ApplicationSettings.WithMethodTempVar
        Me.chkWithProperty.Checked = ApplicationSettings.WithPropertyTempVar
        Me.chkWithUnknown.Checked = ApplicationSettings.WithUnknownTempVar
        Me.chkWithVariable.Checked = ApplicationSettings.WithVariableTempVar
    End Sub
    Private Sub chkPromptForAlreadyConverted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPromptForAlreadyConverted.CheckedChanged
        Try
            ApplicationSettings.PromptIfAlreadyConverted = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the selected entry changes, not on TextChanged, so the setting follows the item
    ''' picked from the list.
    ''' </summary>
    Private Sub cboAfterChecking_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAfterChecking.SelectedIndexChanged
        Try
            ' Text here is the chosen entry's string. The setting keeps that string rather than
            ' SelectedIndex, which matches how LoadOptions restores it through Text.
            ApplicationSettings.AfterCheckingForProblemsActionString = Me.cboAfterChecking.Text
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' No settings are written here. Every change was already stored by the handlers as it
    ''' happened, so closing does not undo any of them.
    ''' </summary>
    Private Sub btlClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btlClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same approach as cboAfterChecking, but for the action after conversion: the entry's text,
    ''' not its index, goes into AfterConvertingActionString.
    ''' </summary>
    Private Sub cboAfterConverting_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAfterConverting.SelectedIndexChanged
        Try
            ApplicationSettings.AfterConvertingActionString = Me.cboAfterConverting.Text
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The UBound, LBound and IIF switches are loaded by LoadOptions like the rest. The select
    ''' links change them only if these boxes sit directly on tpVBNamespace.
    ''' </summary>
    Private Sub chkUBound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUBound.CheckedChanged
        Try
            ApplicationSettings.ConvertUBoundFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkLBound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLBound.CheckedChanged
        Try
            ApplicationSettings.ConvertLBoundFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkIIF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIIF.CheckedChanged
        Try
            ApplicationSettings.ConvertIIFFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each of the four With switches sets one independent flag. Nothing here keeps them consistent
    ''' with one another, so any combination can be stored, including all of them off.
    ''' </summary>
    Private Sub chkWithVariable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWithVariable.CheckedChanged
        Try
            ApplicationSettings.WithVariableTempVar = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkWithProperty_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWithProperty.CheckedChanged
        Try
            ApplicationSettings.WithPropertyTempVar = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkWithMethod_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWithMethod.CheckedChanged
        Try
            ApplicationSettings.WithMethodTempVar = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkWithUnknown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWithUnknown.CheckedChanged
        Try
            ApplicationSettings.WithUnknownTempVar = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' PlusPlus and MinusMinus are separate settings, so turning one on leaves the other as it was.
    ''' </summary>
    Private Sub chkPlusPlus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPlusPlus.CheckedChanged
        Try
            ApplicationSettings.ConvertToPlusPlus = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkMinusMinus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMinusMinus.CheckedChanged
        Try
            ApplicationSettings.ConvertToMinusMinus = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkCreateTempForRef_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateTempForRef.CheckedChanged
        Try
            ApplicationSettings.CreateTempVarForRef = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' As with every handler here, a failing setter is caught and passed to HandleException. The
    ''' check box keeps its new state even though the setting may not have been updated.
    ''' </summary>
    Private Sub chkDeadCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeadCode.CheckedChanged
        Try
            ApplicationSettings.CommentOutDeadCode = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

End Class
