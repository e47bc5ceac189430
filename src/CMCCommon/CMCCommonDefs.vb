Namespace Global.CMCCommon
    Public Module CMCCommonDefs

        ''' <summary>
        ''' Key of the shared components, under HKEY_CURRENT_USER or HKEY_LOCAL_MACHINE.
        ''' </summary>
        Public Function GetSharedComponentsRegistryRoot() As String
            Return "SOFTWARE\CMC\SharedComponents"
        End Function

    End Module
End Namespace
