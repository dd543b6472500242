''' <summary>
''' Lets the user pick an existing project group or create one under a new name, and records the
''' chosen group's id in ProjectGroupId. On first activation it puts the first unused "UntitledN"
''' name in the name box, lists the stored groups, and picks which radio button starts checked. OK
''' resolves the name to an id in the database, then either hides the form so the caller can read
''' ProjectGroupId or opens the multiple-projects form with that id and closes. Cancel sets the id
''' to zero.
''' </summary>
Public Class frmOpenOrCreateProjectGroup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' defaultToCreate selects the create option even when groups exist; hideWhenDone makes OK and
    ''' Cancel hide the form rather than close it.
    ''' </summary>
    Public Sub New(ByVal defaultToCreate As Boolean, Optional ByVal hideWhenDone As Boolean = False)
        Me.New()
        modVbtocs.SetLanguageName(Me)
        m_DefaultToCreate = defaultToCreate
        m_HideWhenDone = hideWhenDone
    End Sub

    Private m_FirstTime As Boolean = True
    Private m_Groups As ArrayList
    Private m_DefaultToCreate As Boolean
    Private m_HideWhenDone As Boolean
    Private m_ProjectGroupId As Integer
    Public Property ProjectGroupId() As Integer
        Get
            Return m_ProjectGroupId
        End Get
        Set(ByVal Value As Integer)
            m_ProjectGroupId = Value
        End Set
    End Property
    ''' <summary>
    ''' Tries Untitled1, Untitled2 and so on, stopping at the first name GetProjectGroupNamed
    ''' reports as 0; if Untitled1 and Untitled2 exist, the box gets Untitled3.
    ''' </summary>
    Private Sub LoadUntitled()
        Dim newName As String
        Dim i As Integer = 1
        Do
            newName = "Untitled" & i.ToString
            If ModDatabase.GetProjectGroupNamed(newName) = 0 Then
                txtName.Text = newName
                Return
            End If
            i += 1
        Loop

    End Sub

    Private Sub frmOpenOrCreateProjectGroup_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires each time the form regains focus, so the flag limits loading and the
        ' default choice to the first time and keeps the user's later changes.
        If m_FirstTime Then
            m_FirstTime = False
            LoadUntitled()
            LoadGroups()
            If m_DefaultToCreate Then
                Me.rbCreate.Checked = True
                Me.txtName.Enabled = True
                Me.rbOpen.Checked = False
            Else
                ' With no stored groups there is nothing to open, so create is chosen.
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
        m_Groups = ModDatabase.GetProjectGroups
        For Each g As Hashtable In m_Groups
            Me.lstProjectGroups.Items.Add(g("Name"))
        Next
        ' Selecting the first entry means Open always has a name to submit when groups exist.
        If m_Groups.Count > 0 Then
            Me.lstProjectGroups.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps the two radio buttons exclusive and enables the name box only for create.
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
        Dim s As String
        If Me.rbOpen.Checked Then
            s = CStr(Me.lstProjectGroups.SelectedItem)
        Else
            s = Me.txtName.Text.Trim
        End If
        ' With no selected item, or a blank or whitespace-only name, the dialog stays open and
        ' nothing is stored.
        If String.IsNullOrEmpty(s) Then
            Return
        End If
        ProjectGroupId = ModDatabase.GetOrInsertProjectGroupNamed(s)

        If m_HideWhenDone Then
            Me.Hide()
        Else
            Dim frmMulti As New frmMultipleProjects(ProjectGroupId)
            frmMulti.Show()
            frmMulti.BringToFront()
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Zero tells a caller reading ProjectGroupId that the dialog was cancelled.
        ProjectGroupId = 0
        If m_HideWhenDone Then
            Me.Hide()
        Else
            Me.Close()
        End If
    End Sub
End Class
