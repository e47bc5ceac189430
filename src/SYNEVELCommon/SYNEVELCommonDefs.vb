Namespace Global.SYNEVELCommon
    Public Module SYNEVELCommonDefs

        ''' <summary>
        ''' Key of the Tutor under HKEY_LOCAL_MACHINE. Its Settings subkey holds the Tutor's settings.
        ''' </summary>
        Public Function GetTutorRegistryRoot() As String
            Return "SOFTWARE\SYNEVEL\Study\Tutor"
        End Function

    End Module
End Namespace
