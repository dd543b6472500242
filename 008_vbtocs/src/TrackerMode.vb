''' <summary>
''' Two modes numbered by position: Register is 0 and Usage is 1.
''' </summary>
Public Enum TrackerMode
    Register
    Usage
End Enum
