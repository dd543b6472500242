''' <summary>
''' Holds the modifier keywords of one declaration as a token list, and answers or changes which
''' modifiers it carries. Each Is query scans Contents and is True as soon as any token reports the
''' matching kind, so an empty collection answers False to all of them. The Force methods add a
''' token only when that kind is absent, and the visibility ones also delete the other two
''' visibility types through DeleteType. ToTargetLanguage renders through the base class, then moves
''' partial to the end and collapses spacing.
''' </summary>
Public Class ModifierTokenCollection
  Inherits TokenCollection

#Region "Constructors"
  Public Sub New()
    MyBase.New()
  End Sub
  ''' <summary>
  ''' Takes the tokens of tokenCollection between startIndex and endIndex, as the base constructor
  ''' selects them.
  ''' </summary>
  Public Sub New(tokenCollection As TokenCollection,
                 startIndex As Integer,
                 endIndex As Integer)
    MyBase.New(tokenCollection,
               startIndex,
               endIndex)
  End Sub
#End Region

#Region " Override base class methods"

  ''' <summary>
  ''' True when any token is a visibility token; the two methods that fill in missing visibility
  ''' branch on this.
  ''' </summary>
  Public Function IsVisibilitySpecified() As Boolean
    For Each t As Token In Me.Contents
      If t.IsVisibilityToken Then Return True
    Next
    Return False
  End Function

  Public ReadOnly Property IsDefault As Boolean
    Get
      For Each t As Token In Me.Contents
        If t.IsDefaultToken Then Return True
      Next
      Return False
    End Get
  End Property

  Public ReadOnly Property IsMustInherit As Boolean
    Get
      For Each t As Token In Me.Contents
        If t.IsMustInheritToken Then Return True
      Next
      Return False
    End Get
  End Property

  Public ReadOnly Property IsMustOverride As Boolean
    Get
      For Each t As Token In Me.Contents
        If t.IsMustOverrideToken Then Return True
      Next
      Return False
    End Get
  End Property

  Public ReadOnly Property IsShared As Boolean
    Get
      For Each t As Token In Me.Contents
        If t.IsSharedToken Then Return True
      Next
      Return False
    End Get
  End Property

  Public ReadOnly Property IsShadows As Boolean
    Get
      For Each t As Token In Me.Contents
        If t.IsShadowsToken Then Return True
      Next
      Return False
    End Get
  End Property

  Public ReadOnly Property IsStatic As Boolean
    Get
      For Each t As Token In Me.Contents
        If t.IsStaticToken Then Return True
      Next
      Return False
    End Get
  End Property

  Public ReadOnly Property IsReadOnly As Boolean
    Get
      For Each t As Token In Me.Contents
        If t.IsReadOnlyToken Then Return True
      Next
      Return False
    End Get
  End Property

  Public ReadOnly Property IsWriteOnly As Boolean
    Get
      For Each t As Token In Me.Contents
        If t.IsWriteOnlyToken Then Return True
      Next
      Return False
    End Get
  End Property

  Public Function IsPublic() As Boolean
    For Each t As Token In Me.Contents
      If t.IsPublicToken Then Return True
    Next
    Return False
  End Function

  Public Function IsProtected() As Boolean
    For Each t As Token In Me.Contents
      If t.IsProtectedToken Then Return True
    Next
    Return False
  End Function

  Public Function IsPrivate() As Boolean
    For Each t As Token In Me.Contents
      If t.IsPrivateToken Then Return True
    Next
    Return False
  End Function

  Public ReadOnly Property IsOverridable As Boolean
    Get
      For Each t As Token In Me.Contents
        If t.IsOverridableToken Then Return True
      Next
      Return False
    End Get
  End Property

  Public ReadOnly Property IsOverrides As Boolean
    Get
      For Each t As Token In Me.Contents
        If t.IsOverridesToken Then Return True
      Next
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Does nothing if Public is already present; otherwise adds a PublicToken and removes all
  ''' PrivateToken and ProtectedToken entries.
  ''' </summary>
  Public Sub ForcePublic()
    If IsPublic() Then Return
    Me.Add(New PublicToken)
    Me.DeleteType(GetType(PrivateToken))
    Me.DeleteType(GetType(ProtectedToken))
  End Sub

  Public Sub ForcePrivate()
    If IsPrivate() Then Return
    Me.Add(New PrivateToken)
    Me.DeleteType(GetType(PublicToken))
    Me.DeleteType(GetType(ProtectedToken))
  End Sub

  Public Sub ForceProtected()
    If IsProtected() Then Return
    Me.Add(New ProtectedToken)
    Me.DeleteType(GetType(PublicToken))
    Me.DeleteType(GetType(PrivateToken))
  End Sub

  Public Sub ForceOverridable()
    If IsOverridable Then Return
    Me.Add(New OverridableToken)
  End Sub

  Public Sub ForceShared()
    If IsShared Then Return
    Me.Add(New SharedToken)
  End Sub

  ''' <summary>
  ''' Leaves any explicit visibility untouched and makes the declaration Public only when no
  ''' visibility token exists.
  ''' </summary>
  Public Sub ForcePublicIfNoVisibilitySpecified()
    If IsVisibilitySpecified() = True Then Exit Sub
    ForcePublic()
  End Sub

  Public Sub ForceShadows()
    If IsShadows Then Return
    Me.Add(New ShadowsToken)
  End Sub

  Public Sub DeleteOverrides()
    Me.DeleteType(GetType(OverridesToken))
  End Sub

  ''' <summary>
  ''' Moves partial behind the other modifiers: base output public partial static becomes public
  ''' static after the replace, public  static partial after appending, and public static partial
  ''' after spacing cleanup and Trim.
  ''' </summary>
  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Dim result As String = MyBase.ToTargetLanguage
    Dim i As Integer = InStr(result, "partial ")
    If i > 0 Then
      result = Replace(result, "partial ", " ")
      result = result & " partial"
    End If
    ' Two non-overlapping passes shrink a run of four spaces to two and then to one, so runs of up
    ' to four spaces end as a single space.
    result = Replace(result, "  ", " ")
    result = Replace(result, "  ", " ")
    ' Replace returns Nothing for an empty string, so this keeps Trim from failing when the base
    ' renders nothing.
    If IsNothing(result) Then result = ""
    Return result.Trim
  End Function
#End Region

#Region "for interface visibilty"
  ''' <summary>
  ''' Copies the visibility of m, checking Public, then Protected, then Private; when m reports none
  ''' of these, this collection is left unchanged.
  ''' </summary>
  Public Sub SetVisibilityIfNotSpecified(m As ModifierTokenCollection)
    If m.IsVisibilitySpecified Then
      If m.IsPublic Then
        ForcePublic()
        Return
      End If
      If m.IsProtected() Then
        ForceProtected()
        Return
      End If
      If m.IsPrivate() Then
        ForcePrivate()
        Return
      End If
    End If
  End Sub
#End Region
End Class
