' Stores the converter's options through Visual Basic's GetSetting and SaveSetting, which keep
' strings in the per-user registry under the application name and the "Settings" section. Each
' value is keyed by CStr of its field. Typed Get helpers read the string, save and return the
' default when it is empty, and parse it; matching Save helpers write it back. Errors go to
' HandleException instead of leaving the helpers. Each public property wraps one field with its
' own default, so reading an unset option also persists that default.
Option Explicit On
Option Strict On
Public Module ApplicationSettings
    Private Const Section As String = "Settings"

    ''' <summary>
    ''' An empty stored string counts as unset, so the default is written and returned; errors
    ''' return "" rather than the default.
    ''' </summary>
    Private Function GetStringSetting(ByVal field As SettingsField, Optional ByVal defaultValue As String = "") As String
        Try
            Dim r As String = GetSetting(AppName, Section, CStr(field), "")
            If r = "" Then
                ' Saving the default here means every later read of this field finds a stored
                ' value and skips this branch.
                SaveStringSetting(field, defaultValue)
                Return defaultValue
            End If
            Return r
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' A failed write is reported through HandleException and otherwise ignored, so the caller
    ''' cannot tell it failed.
    ''' </summary>
    Private Sub SaveStringSetting(ByVal field As SettingsField, ByVal value As String)
        Try
            SaveSetting(AppName, Section, CStr(field), value)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the stored text, not a Date, and callers convert it with CDate. A missing value is
    ''' saved and returned as CStr(defaultValue). Both CStr and CDate use the current culture's date
    ''' format, so text written under one culture may parse differently under another.
    ''' </summary>
    Private Function GetDateSetting(ByVal field As SettingsField, ByVal defaultValue As Date) As String
        Try
            Dim r As String = GetSetting(AppName, Section, CStr(field), "")
            If r = "" Then
                SaveDateSetting(field, defaultValue)
                Return CStr(defaultValue)
            End If
            Return r
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
    Private Sub SaveDateSetting(ByVal field As SettingsField, ByVal value As Date)
        Try
            SaveSetting(AppName, Section, CStr(field), CStr(value))
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Convert.ToBoolean accepts "True" or "False" in any letter case. Text such as "yes" throws,
    ''' and the catch then returns False even when the default is True.
    ''' </summary>
    Private Function GetBoolSetting(ByVal field As SettingsField, ByVal defaultValue As Boolean) As Boolean
        Try
            Dim r As String = GetSetting(AppName, Section, CStr(field), "")
            If r = "" Then
                SaveBoolSetting(field, defaultValue)
                Return defaultValue
            End If
            Return System.Convert.ToBoolean(r)
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function
    Private Sub SaveBoolSetting(ByVal field As SettingsField, ByVal value As Boolean)
        Try
            ' Boolean.ToString writes "True" or "False", which GetBoolSetting parses back.
            SaveSetting(AppName, Section, CStr(field), value.ToString)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Text that is not a whole number within Int32 range, such as "abc" or "99999999999", ends in
    ''' the catch and returns 0 whatever the default.
    ''' </summary>
    Private Function GetIntSetting(ByVal field As SettingsField, ByVal defaultValue As Integer) As Integer
        Try
            Dim r As String = GetSetting(AppName, Section, CStr(field), "")
            If r = "" Then
                SaveIntSetting(field, defaultValue)
                Return defaultValue
            End If
            Return System.Convert.ToInt32(r)
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function
    Private Sub SaveIntSetting(ByVal field As SettingsField, ByVal value As Integer)
        Try
            SaveSetting(AppName, Section, CStr(field), value.ToString)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Property PromptIfAlreadyConverted() As Boolean
        Get
            Return GetBoolSetting(SettingsField.PromptIfAlreadyConverted, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.PromptIfAlreadyConverted, Value)
        End Set
    End Property
    Public Property AfterCheckingForProblemsAction() As AfterCheckingActionType
        Get
            ' The enum is stored as its integer value. 0 maps to
            ' Pause_to_Review_Potential_Problems, and an unparsable entry also reads as 0.
            Return CType(GetIntSetting(SettingsField.AfterCheckingForProblemsAction, 0), AfterCheckingActionType)
        End Get
        Set(ByVal Value As AfterCheckingActionType)
            ' CInt stores the enum's underlying integer, which the getter casts back.
            SaveIntSetting(SettingsField.AfterCheckingForProblemsAction, CInt(Value))
        End Set
    End Property
    ''' <summary>
    ''' Display text in the same order as AfterCheckingActionType, because the string property
    ''' indexes this array by the enum's integer. For example, index 2 is the text for
    ''' Convert_if_No_High_Severity_Problems_or_Greater_Found.
    ''' </summary>
    Public AfterCheckingActionStrings() As String = {"Pause to Review Potential Problems", _
        "Convert if No Medium Severity Problems or Greater Found", _
        "Convert if No High Severity Problems or Greater Found", _
        "Convert if No Critical Severity Problems Found"}

    Public Property AfterCheckingForProblemsActionString() As String
        Get
            ' A stored integer outside 0 to 3 falls outside the array and raises
            ' IndexOutOfRangeException here.
            Return AfterCheckingActionStrings(AfterCheckingForProblemsAction)
        End Get
        Set(ByVal Value As String)
            Dim i As Integer
            ' Stores the index of the first exactly matching text as the enum; text that matches
            ' no entry leaves the setting unchanged.
            For i = 0 To AfterCheckingActionStrings.Length - 1
                If AfterCheckingActionStrings(i) = Value Then
                    AfterCheckingForProblemsAction = CType(i, AfterCheckingActionType)
                    Exit Property
                End If
            Next
        End Set
    End Property
    Public Property AfterConvertingAction() As AfterConvertingActionType
        Get
            ' Stored as an integer defaulting to 0, Pause_to_Review_Conversion_Statistics.
            Return CType(GetIntSetting(SettingsField.AfterConvertingAction, 0), AfterConvertingActionType)
        End Get
        Set(ByVal Value As AfterConvertingActionType)
            SaveIntSetting(SettingsField.AfterConvertingAction, CInt(Value))
        End Set
    End Property
    ''' <summary>
    ''' Two entries in AfterConvertingActionType order. The property below indexes them by the
    ''' stored integer, so only 0 and 1 are in range.
    ''' </summary>
    Public AfterConvertingActionStrings() As String = {"Pause to Review Conversion Statistics", "Proceed to Conversion Results"}
    Public Property AfterConvertingActionString() As String
        Get
            Return AfterConvertingActionStrings(AfterConvertingAction)
        End Get
        Set(ByVal Value As String)
            Dim i As Integer
            ' Same lookup as the checking-action setter: the first exact match is stored and
            ' unmatched text is ignored.
            For i = 0 To AfterConvertingActionStrings.Length - 1
                If AfterConvertingActionStrings(i) = Value Then
                    AfterConvertingAction = CType(i, AfterConvertingActionType)
                    Exit Property
                End If
            Next
        End Set
    End Property
    Public Property DevEnvPath() As String
        Get
            Return GetStringSetting(SettingsField.DevEnvPath, "")
        End Get
        Set(ByVal Value As String)
            SaveStringSetting(SettingsField.DevEnvPath, Value)
        End Set
    End Property
    Public Property LicenseAgreed() As Boolean
        Get
            ' LicenseAgreed and Registered default to False, and a read error also yields False.
            Return GetBoolSetting(SettingsField.LicenseAgreed, False)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.LicenseAgreed, Value)
        End Set
    End Property
    Public Property Registered() As Boolean
        Get
            Return GetBoolSetting(SettingsField.Registered, False)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.Registered, Value)
        End Set
    End Property
    Public Property ConvertIsNothing() As Boolean
        Get
            ' From here through ConvertLBoundFunction, every conversion switch defaults to True
            ' when unset.
            Return GetBoolSetting(SettingsField.ConvertIsNothing, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertIsNothing, Value)
        End Set
    End Property
    Public Property ConvertChrFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertChrFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertChrFunction, Value)
        End Set
    End Property
    Public Property ConvertLenFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertLenFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertLenFunction, Value)
        End Set
    End Property
    Public Property ConvertUCaseFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertUCaseFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertUCaseFunction, Value)
        End Set
    End Property
    Public Property ConvertLCaseFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertLCaseFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertLCaseFunction, Value)
        End Set
    End Property
    Public Property ConvertLeftFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertLeftFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertLeftFunction, Value)
        End Set
    End Property
    Public Property ConvertRightFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertRightFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertRightFunction, Value)
        End Set
    End Property
    Public Property ConvertRTrimFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertRTrimFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertRTrimFunction, Value)
        End Set
    End Property
    Public Property ConvertLTrimFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertLTrimFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertLTrimFunction, Value)
        End Set
    End Property
    Public Property ConvertTrimFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertTrimFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertTrimFunction, Value)
        End Set
    End Property
    Public Property ConvertMidFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertMidFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertMidFunction, Value)
        End Set
    End Property
    Public Property ConvertReplaceFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertReplaceFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertReplaceFunction, Value)
        End Set
    End Property
    Public Property ConvertSplitFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertSplitFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertSplitFunction, Value)
        End Set
    End Property
    Public Property ConvertJoinFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertJoinFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertJoinFunction, Value)
        End Set
    End Property
    Public Property ConvertMsgBoxFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertMsgBoxFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertMsgBoxFunction, Value)
        End Set
    End Property
    Public Property ConvertUBoundFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertUBoundFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertUBoundFunction, Value)
        End Set
    End Property
    Public Property ConvertLBoundFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertLBoundFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertLBoundFunction, Value)
        End Set
    End Property
    Public Property ConvertIIFFunction() As Boolean
        Get
            ' The default comes from ConvertIIFFunctionDefault rather than a literal, and that
            ' value becomes the stored entry on first read.
            Return GetBoolSetting(SettingsField.ConvertIIFFunction, ConvertIIFFunctionDefault)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertIIFFunction, Value)
        End Set
    End Property
    Public Property WithPropertyTempVar() As Boolean
        Get
            ' The four With temp-var switches have mixed defaults: property False, method True,
            ' variable False, unknown True.
            Return GetBoolSetting(SettingsField.WithPropertyTempVar, False)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.WithPropertyTempVar, Value)
        End Set
    End Property
    Public Property WithMethodTempVar() As Boolean
        Get
            Return GetBoolSetting(SettingsField.WithMethodTempVar, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.WithMethodTempVar, Value)
        End Set
    End Property
    Public Property WithVariableTempVar() As Boolean
        Get
            Return GetBoolSetting(SettingsField.WithVariableTempVar, False)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.WithVariableTempVar, Value)
        End Set
    End Property
    Public Property WithUnknownTempVar() As Boolean
        Get
            Return GetBoolSetting(SettingsField.WithUnknownTempVar, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.WithUnknownTempVar, Value)
        End Set
    End Property
    Public Property ConvertToPlusPlus() As Boolean
        Get
            ' ConvertToPlusPlus and ConvertToMinusMinus both default to True.
            Return GetBoolSetting(SettingsField.ConvertToPlusPlus, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertToPlusPlus, Value)
        End Set
    End Property
    Public Property ConvertToMinusMinus() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertToMinusMinus, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertToMinusMinus, Value)
        End Set
    End Property
    Public Property Name() As String
        Get
            ' Name, OrganizationName, EmailAddress and RegistrationCode are plain strings
            ' defaulting to "", so an unset value and one saved as "" read the same.
            Return GetStringSetting(SettingsField.Name, "")
        End Get
        Set(ByVal Value As String)
            SaveStringSetting(SettingsField.Name, Value)
        End Set
    End Property
    Public Property OrganizationName() As String
        Get
            Return GetStringSetting(SettingsField.OrganizationName, "")
        End Get
        Set(ByVal Value As String)
            SaveStringSetting(SettingsField.OrganizationName, Value)
        End Set
    End Property
    Public Property EmailAddress() As String
        Get
            Return GetStringSetting(SettingsField.EmailAddress, "")
        End Get
        Set(ByVal Value As String)
            SaveStringSetting(SettingsField.EmailAddress, Value)
        End Set
    End Property
    Public Property RegistrationCode() As String
        Get
            Return GetStringSetting(SettingsField.RegistrationCode, "")
        End Get
        Set(ByVal Value As String)
            SaveStringSetting(SettingsField.RegistrationCode, Value)
        End Set
    End Property
    Public Property LastUsageReported() As Date
        Get
            ' The default is Now, so the first read of an unset entry stores and returns the
            ' current time, and later reads return that stored moment.
            Return CDate(GetDateSetting(SettingsField.LastUsageReported, Now))
        End Get
        Set(ByVal Value As Date)
            SaveDateSetting(SettingsField.LastUsageReported, Value)
        End Set
    End Property
    Public Property LatestUsage() As Date
        Get
            Return CDate(GetDateSetting(SettingsField.LatestUsage, Now))
        End Get
        Set(ByVal Value As Date)
            ' Saves only later dates. When the entry is unset, reading LatestUsage here first
            ' writes Now, so a Value earlier than the current time is discarded. A Value equal to
            ' the stored one is not written either.
            If Value > LatestUsage Then
                SaveDateSetting(SettingsField.LatestUsage, Value)
            End If
        End Set
    End Property
    Public Property InstallationDate() As Date
        Get
            ' Also defaults to Now, so an unset installation date becomes the moment of its first
            ' read.
            Return CDate(GetDateSetting(SettingsField.InstallationDate, Now))
        End Get
        Set(ByVal Value As Date)
            SaveDateSetting(SettingsField.InstallationDate, Value)
        End Set
    End Property
    Public Property CreateTempVarForRef() As Boolean
        Get
            ' CreateTempVarForRef and CommentOutDeadCode default to True.
            Return GetBoolSetting(SettingsField.CreateTempVarForRef, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.CreateTempVarForRef, Value)
        End Set
    End Property
    Public Property CommentOutDeadCode() As Boolean
        Get
            Return GetBoolSetting(SettingsField.CommentOutDeadCode, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.CommentOutDeadCode, Value)
        End Set
    End Property
    Public Property CumulativeVBLines() As Integer
        Get
            ' Defaults to 0; the setter replaces the stored total with Value rather than adding to
            ' it.
            Return GetIntSetting(SettingsField.CumulativeVBLines, 0)
        End Get
        Set(ByVal Value As Integer)
            SaveIntSetting(SettingsField.CumulativeVBLines, Value)
        End Set
    End Property
End Module
