Namespace EnumType
    Friend Enum LicenseMode
        ''' <summary>
        ''' NotSet falls outside the Traditional to Floating range, so it marks a missing or invalid
        ''' stored mode.
        ''' </summary>
        NotSet = -1
        Traditional = 0
        Floating = 1
    End Enum
End Namespace
