' Token collection holding the lock expression of a SyncLock line, built as a
' startIndex-to-endIndex slice of that line's tokens.
Option Strict On
Option Explicit On

Public NotInheritable Class SyncLockTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
