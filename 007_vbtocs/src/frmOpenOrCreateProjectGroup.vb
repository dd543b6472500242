''' <summary>
''' Lets the user either pick an existing project group from a list or type a name for a new one,
''' then resolves that name to a group id through the database module. On first activation it
''' proposes the first free "UntitledN" name, fills the list, and chooses which radio button starts
''' checked. OK stores the id in ProjectGroupId and then does one of two things: it hides the form
''' so a caller can read the id, or it opens a multiple-projects form for that id and closes. Cancel
''' sets the id to 0 before hiding or closing.
''' </summary>
Public Class frmOpenOrCreateProjectGroup
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Guards Activated so setup runs once, not each time the form regains focus.
	''' </summary>
	Dim m_FirstTime As Boolean = True
    Dim m_Groups As ArrayList
    Private m_DefaultToCreate As Boolean
    Private m_HideWhenDone As Boolean

	Dim m_ProjectGroupId As Integer

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' defaultToCreate starts the form in create mode even when groups exist; hideWhenDone makes OK
    ''' and Cancel hide the form rather than close it.
    ''' </summary>
    Public Sub New(ByVal defaultToCreate As Boolean, Optional ByVal hideWhenDone As Boolean = False)
        Me.New()
        SetLanguageName(Me)
        m_DefaultToCreate = defaultToCreate
        m_HideWhenDone = hideWhenDone
    End Sub


    Public Property ProjectGroupId() As Integer
        Get
            Return m_ProjectGroupId
        End Get
        Set(ByVal Value As Integer)
            m_ProjectGroupId = Value
        End Set
    End Property

	Private Sub LoadUntitled()
		Dim name As String
		Dim intI As Integer = 1
		' Counts up from 1 until the lookup returns 0, meaning no group has that name; if
		' Untitled1 and Untitled2 exist, the box shows Untitled3.
		Do
			name = "Untitled" & intI
            Dim id As Integer
            id = vbtocsdll.ModDatabase.GetProjectGroupNamed(name)
            If id = 0 Then
                Me.txtName.Text = name
                Exit Do
            End If
			intI = intI + 1
		Loop
	End Sub

	Private Sub frmOpenOrCreateProjectGroup_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		If m_FirstTime Then
			m_FirstTime = False
			LoadUntitled()
			LoadGroups()
			If m_DefaultToCreate Then
				Me.rbCreate.Checked = True
				Me.txtName.Enabled = True
				Me.rbOpen.Checked = False
			Else
				' With no groups to open, create mode is forced so the dialog stays usable.
				If m_Groups.Count = 0 Then
					Me.rbCreate.Checked = True
					Me.txtName.Enabled = True
					Me.rbOpen.Checked = False
				Else
					Me.rbCreate.Checked = False
					Me.txtName.Enabled = False
					Me.rbOpen.Checked = True
				End If
			End If
		End If
	End Sub

	Private Sub LoadGroups()
        Me.lstProjectGroups.Items.Clear()
        m_Groups = vbtocsdll.ModDatabase.GetProjectGroups
        Dim group As Hashtable
        For Each group In m_Groups
            Me.lstProjectGroups.Items.Add(group("Name"))
        Next
        If m_Groups.Count > 0 Then
            Me.lstProjectGroups.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Shared by both radio buttons' CheckedChanged handlers, so the name box is enabled only in
    ''' create mode.
    ''' </summary>
    Private Sub EnableControls()
        If Me.rbOpen.Checked Then
            Me.rbCreate.Checked = False
            Me.txtName.Enabled = False
        End If
        If Me.rbCreate.Checked Then
            Me.rbOpen.Checked = False
            Me.txtName.Enabled = True
        End If
    End Sub

	Private Sub rbOpen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOpen.CheckedChanged
		EnableControls()
	End Sub

	Private Sub rbCreate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCreate.CheckedChanged
		EnableControls()
	End Sub

	Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        OkPressed()
    End Sub

    Private Sub OkPressed()
        Dim name As String
        If Me.rbOpen.Checked Then
            name = CStr(Me.lstProjectGroups.SelectedItem)
        Else
            name = Me.txtName.Text.Trim()
        End If
        ' A blank name, or no list selection (Nothing compares equal to ""), leaves the form open
        ' with nothing done.
        If name = "" Then Return
        ' Both modes go through this one call, so opening and creating differ only in where the
        ' name comes from.
        Me.ProjectGroupId = vbtocsdll.ModDatabase.GetOrInsertProjectGroupNamed(name)
        ' Hiding instead of closing keeps the form for the caller, which can then read
        ' ProjectGroupId. Mono gives back the windows ShowDialog disabled only when a DialogResult ends it.
        If m_HideWhenDone Then
            Me.DialogResult = DialogResult.OK
            Me.Hide()
        Else
            Dim frm As New frmMultipleProjects(Me.ProjectGroupId)
            frm.Show()
            frm.BringToFront()
            Me.Close()
        End If
    End Sub


    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' A caller reading ProjectGroupId after Cancel sees 0, the same value the name lookup
        ' returns for no match.
        Me.ProjectGroupId = 0
        If m_HideWhenDone Then
            Me.Hide()
        Else
            Me.Close()
        End If
    End Sub
End Class
