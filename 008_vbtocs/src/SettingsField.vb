''' <summary>
''' Names the settings keys. DevEnvPath is set to 1 and each later member is one more than the
''' member above it, so LicenseAgreed is 2 and CumulativeVBLines is 40. Adding a member at the end
''' keeps the existing numbers, while inserting one in the middle shifts every later number, which
''' matters wherever these numbers are stored.
''' </summary>
Public Enum SettingsField
    DevEnvPath = 1
    LicenseAgreed
    Registered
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
