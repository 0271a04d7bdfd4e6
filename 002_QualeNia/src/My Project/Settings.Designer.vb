'------------------------------------------------------------------------------
' The application settings class that My.Settings returns (MySettingsProperty.Designer.vb).
' No setting is read anywhere in the program, so it holds none.
'------------------------------------------------------------------------------
Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGenerated()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace
