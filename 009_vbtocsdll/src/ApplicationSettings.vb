' Persists the converter's options, registration details and usage dates through the Visual Basic
' GetSetting and SaveSetting functions, all under the application name from ModCSharp and the
' "Settings" section. Each typed pair of private helpers reads or writes one value keyed by the
' SettingsField number as text, so renumbering that enum would detach stored values from their
' fields. Every getter treats an empty stored value as missing, writes the supplied default back
' and returns it, so the first read persists the default. Failures go to HandleException and read
' as an empty string, False or 0. The public properties only choose the field and its default.
Imports Microsoft.Win32
Imports System.Environment

Public Module ApplicationSettings
    ''' <summary>
    ''' Section name under the application key; every setting in this module is stored in it.
    ''' </summary>
    Private Const Section As String = "Settings"
    ''' <summary>
    ''' Display texts for AfterCheckingActionType, indexed by the enum's numeric value; the string
    ''' property converts both ways by position, so this order must match the enum's.
    ''' </summary>
    Public AfterCheckingActionStrings() As String = New String() _
        {"Pause to Review Potential Problems", _
        "Convert if No Medium Severity Problems or Greater Found", _
        "Convert if No High Severity Problems or Greater Found", _
        "Convert if No Critical Severity Problems Found"}

    ''' <summary>
    ''' Display texts for AfterConvertingActionType, matched to the enum by position in the same
    ''' way.
    ''' </summary>
    Public AfterConvertingActionStrings() As String = New String() _
        {"Pause to Review Conversion Statistics", _
        "Proceed to Conversion Results"}
    ''' <summary>
    ''' GetSetting is called without its own default, so a missing key reads as empty and triggers
    ''' the save-and-return path; with a default of "" the empty value is saved again on every read.
    ''' </summary>
    Private Function GetStringSetting(ByVal field As SettingsField, Optional ByVal defaultValue As String = "") As String
        Try
            Dim s As String = GetSetting(ModCSharp.AppName, Section, CInt(field))
            If s = "" Then
                SaveStringSetting(field, defaultValue)
                Return defaultValue
            Else
                Return s
            End If
        Catch ex As Exception
            ' Any failure is reported and read as an empty string rather than the default.
            HandleException(ex)
            Return ""
        End Try
    End Function

    Private Sub SaveStringSetting(ByVal field As SettingsField, ByVal value As String)
        Try
            SaveSetting(ModCSharp.AppName, Section, CInt(field), value)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the raw stored text for the Date properties to parse with CDate; a missing value
    ''' saves defaultValue and returns it converted to text in the current culture's format.
    ''' </summary>
    Private Function GetDateSetting(ByVal field As SettingsField, ByVal defaultValue As Date) As String
        Try
            Dim s As String = GetSetting(ModCSharp.AppName, Section, CInt(field))
            If s = "" Then
                SaveDateSetting(field, defaultValue)
                Return defaultValue
            Else
                Return s
            End If
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Writes the date with CStr, so reading it back through CDate depends on the same culture
    ''' settings being in effect.
    ''' </summary>
    Private Sub SaveDateSetting(ByVal field As SettingsField, ByVal value As Date)
        Try
            SaveSetting(ModCSharp.AppName, Section, CInt(field), CStr(value))
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Convert.ToBoolean accepts the "True" and "False" text written by SaveBoolSetting; any other
    ''' text throws, is reported, and reads as False rather than the default.
    ''' </summary>
    Private Function GetBoolSetting(ByVal field As SettingsField, ByVal defaultValue As Boolean) As Boolean
        Try
            Dim s As String = GetSetting(ModCSharp.AppName, Section, CInt(field))
            If s = "" Then
                SaveBoolSetting(field, defaultValue)
                Return defaultValue
            Else
                Return Convert.ToBoolean(s)
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Private Sub SaveBoolSetting(ByVal field As SettingsField, ByVal value As Boolean)
        Try
            SaveSetting(ModCSharp.AppName, Section, CInt(field), value.ToString())
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Text that is not a valid 32-bit integer throws in Convert.ToInt32 and reads as 0, not the
    ''' default: a stored "abc" yields 0 even when defaultValue is 2.
    ''' </summary>
    Private Function GetIntSetting(ByVal field As SettingsField, ByVal defaultValue As Integer) As Integer
        Try
            Dim s As String = GetSetting(ModCSharp.AppName, Section, CInt(field))
            If s = "" Then
                SaveIntSetting(field, defaultValue)
                Return defaultValue
            Else
                Return Convert.ToInt32(s)
            End If
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    Private Sub SaveIntSetting(ByVal field As SettingsField, ByVal value As Integer)
        Try
            SaveSetting(ModCSharp.AppName, Section, CInt(field), value.ToString())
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

    ''' <summary>
    ''' Stored as the enum's integer value; the first read saves and returns
    ''' Pause_to_Review_Potential_Problems.
    ''' </summary>
    Public Property AfterCheckingForProblemsAction() As AfterCheckingActionType
        Get
            Return CType(GetIntSetting(SettingsField.AfterCheckingForProblemsAction, CInt(AfterCheckingActionType.Pause_to_Review_Potential_Problems)), AfterCheckingActionType)
        End Get
        Set(ByVal Value As AfterCheckingActionType)
            SaveIntSetting(SettingsField.AfterCheckingForProblemsAction, CInt(Value))
        End Set
    End Property

    ''' <summary>
    ''' Bridges the stored action and its display text: the getter indexes
    ''' AfterCheckingActionStrings with the stored number, and the setter searches that array for an
    ''' exact match and stores its position.
    ''' </summary>
    Public Property AfterCheckingForProblemsActionString() As String
        Get
            Return AfterCheckingActionStrings(CInt(AfterCheckingForProblemsAction))
        End Get
        Set(ByVal Value As String)
            Dim s As String
            Dim c As Integer
            ' Text that matches no entry leaves the stored action unchanged; choosing the third
            ' entry stores action 2.
            For c = 0 To AfterCheckingActionStrings.Length - 1
                s = AfterCheckingActionStrings(c)
                If s = Value Then
                    AfterCheckingForProblemsAction = CType(c, AfterCheckingActionType)
                    Return
                End If
            Next
        End Set
    End Property

    Public Property AfterConvertingAction() As AfterConvertingActionType
        Get
            ' Same integer storage as the checking action, defaulting to
            ' Pause_to_Review_Conversion_Statistics.
            Return CType(GetIntSetting(SettingsField.AfterConvertingAction, CInt(AfterConvertingActionType.Pause_to_Review_Conversion_Statistics)), AfterConvertingActionType)
        End Get
        Set(ByVal Value As AfterConvertingActionType)
            SaveIntSetting(SettingsField.AfterConvertingAction, CInt(Value))
        End Set
    End Property

    ''' <summary>
    ''' Index-based mapping to AfterConvertingActionStrings, as for the checking action; the setter
    ''' ignores text that matches no entry.
    ''' </summary>
    Public Property AfterConvertingActionString() As String
        Get
            Return AfterConvertingActionStrings(CInt(AfterConvertingAction))
        End Get
        Set(ByVal Value As String)
            Dim s As String
            Dim c As Integer
            For c = 0 To AfterConvertingActionStrings.Length - 1
                s = AfterConvertingActionStrings(c)
                If s = Value Then
                    AfterConvertingAction = CType(c, AfterConvertingActionType)
                    Return
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' The empty default means that until a path is set, every read finds an empty value and saves
    ''' it again.
    ''' </summary>
    Public Property DevEnvPath() As String
        Get
            Return GetStringSetting(SettingsField.DevEnvPath, "")
        End Get
        Set(ByVal Value As String)
            SaveStringSetting(SettingsField.DevEnvPath, Value)
        End Set
    End Property

    ''' <summary>
    ''' LicenseAgreed and Registered both default to False, so a fresh settings store reads as not
    ''' agreed and not registered.
    ''' </summary>
    Public Property LicenseAgreed() As Boolean
        Get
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

    ''' <summary>
    ''' This flag and the conversion flags that follow default to True on first read, and each is
    ''' persisted as "True" or "False" text.
    ''' </summary>
    Public Property ConvertIsNothing() As Boolean
        Get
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

    ''' <summary>
    ''' This is the only conversion flag whose default comes from ConvertIIFFunctionDefault rather
    ''' than a literal.
    ''' </summary>
    Public Property ConvertIIFFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertIIFFunction, ConvertIIFFunctionDefault)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertIIFFunction, Value)
        End Set
    End Property

    ''' <summary>
    ''' The four With temp-var flags differ in their defaults: property and variable start False,
    ''' while method and unknown start True.
    ''' </summary>
    Public Property WithPropertyTempVar() As Boolean
        Get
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

    ''' <summary>
    ''' ConvertToPlusPlus and ConvertToMinusMinus both default to True on first read.
    ''' </summary>
    Public Property ConvertToPlusPlus() As Boolean
        Get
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

    ''' <summary>
    ''' Name, OrganizationName, EmailAddress and RegistrationCode are plain strings that default to
    ''' empty, with the same save-on-every-read behaviour as DevEnvPath until a value is set.
    ''' </summary>
    Public Property Name() As String
        Get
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
            ' Defaults to Now, so the first read records the current moment as the last report
            ' time.
            Return CDate(GetDateSetting(SettingsField.LastUsageReported, Now))
        End Get
        Set(ByVal Value As Date)
            SaveDateSetting(SettingsField.LastUsageReported, Value)
        End Set
    End Property

    Public Property LatestUsage() As Date
        Get
            ' Like the other dates, the getter defaults to Now; the setter only ever moves the
            ' stored value later.
            Return CDate(GetDateSetting(SettingsField.LatestUsage, Now))
        End Get
        Set(ByVal Value As Date)
            ' An earlier or equal value is ignored; when nothing is stored yet, this read first
            ' saves Now, so only a value later than the moment of the call is kept.
            If Value > LatestUsage Then
                SaveDateSetting(SettingsField.LatestUsage, Value)
            End If
        End Set
    End Property

    Public Property InstallationDate() As Date
        Get
            ' Unless a caller sets it, the first read rather than the installation itself stamps
            ' Now as the installation date.
            Return CDate(GetDateSetting(SettingsField.InstallationDate, Now))
        End Get
        Set(ByVal Value As Date)
            SaveDateSetting(SettingsField.InstallationDate, Value)
        End Set
    End Property

    Public Property CreateTempVarForRef() As Boolean
        Get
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
            ' Running line total stored as an Integer, starting at 0 on first read; stored text
            ' outside the Int32 range fails to parse and reads as 0.
            Return GetIntSetting(SettingsField.CumulativeVBLines, 0)
        End Get
        Set(ByVal Value As Integer)
            SaveIntSetting(SettingsField.CumulativeVBLines, Value)
        End Set
    End Property
 
End Module
