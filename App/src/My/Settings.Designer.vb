Option Strict On
Option Explicit On

Namespace Global.config_fe_pdv

    ' Impostazioni dell'applicazione lette da My.Settings: il configuratore non ne salva di proprie.
    Partial Friend NotInheritable Class Settings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As Settings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings()), Settings)

        Public Shared ReadOnly Property [Default]() As Settings
            Get
                Return defaultInstance
            End Get
        End Property

    End Class
End Namespace
