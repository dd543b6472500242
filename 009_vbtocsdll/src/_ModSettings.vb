' Declares keys for stored settings and a two-value mode, Register or Usage, numbered 0 and 1.
Option Strict On
Option Explicit On
Public Enum SettingsField
    DevEnvPath = 1
    LicenseAgreed = 2
    Registered = 3

    ''' <summary>
    ''' Members after Registered continue from 3 without explicit values, so ConvertIsNothing is 4
    ''' and CumulativeVBLines is 40; inserting a member here renumbers every later key.
    ''' </summary>
    ConvertIsNothing
    ConvertChrFunction
    ConvertLenFunction
    ConvertUCaseFunction
    ConvertLCaseFunction
    ConvertLeftFunction
    ConvertRightFunction
    ConvertRTrimFunction
    ConvertLTrimFunction
    ConvertTrimFunction
    ConvertMidFunction
    ConvertReplaceFunction
    ConvertSplitFunction
    ConvertJoinFunction
    ConvertMsgBoxFunction
    PromptIfAlreadyConverted
    AfterCheckingForProblemsAction
    AfterConvertingAction
    ConvertUBoundFunction
    ConvertLBoundFunction
    ConvertIIFFunction
    WithPropertyTempVar
    WithMethodTempVar
    WithVariableTempVar
    WithUnknownTempVar
    ConvertToPlusPlus
    ConvertToMinusMinus
    Name
    OrganizationName
    EmailAddress
    RegistrationCode
    LastUsageReported
    InstallationDate
    LatestUsage
    CreateTempVarForRef
    CommentOutDeadCode
    CumulativeVBLines
End Enum

Public Enum TrackerMode
    Register
    Usage
End Enum
