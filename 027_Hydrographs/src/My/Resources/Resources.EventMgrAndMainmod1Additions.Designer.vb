Option Strict On
Option Explicit On

Namespace My.Resources

    'The strings that EVENTMGR and MAINMOD1 read and the other designer pieces lack.
    Partial Module Resources

        Friend ReadOnly Property EVENTMGR_There_was_an_error_trying_to_open_the_file___() As String
            Get
                Return ResourceManager.GetString("EVENTMGR_There_was_an_error_trying_to_open_the_file___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _Period() As String
            Get
                Return ResourceManager.GetString("_Period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_The_error_number_is____() As String
            Get
                Return ResourceManager.GetString("HydroApp_The_error_number_is____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_File_Error() As String
            Get
                Return ResourceManager.GetString("HydroApp_File_Error", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Help_file_not_found_0() As String
            Get
                Return ResourceManager.GetString("HydroApp_Help_file_not_found_0", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
