''' <summary>
''' Three key states; Failed is zero, the enum's default value.
''' </summary>
Public Enum eKeyStatus
    Failed = 0
    Passed = 1
    Passed_Special = 2
End Enum
