' Aiuti di FtpSettingsForm. StringResolver e SettingsReader nascondono le stringhe e le costanti del
' form: nessun valore viene decodificato, ogni lettura si ferma con un'eccezione che lo dice.

Friend Module StringResolver

    Friend Function ValoreNascosto(ByVal id As Integer) As Exception
        Return New InvalidOperationException("Valore nascosto n. " & id & ": config_fe_pdv non decodifica le stringhe e le costanti del form")
    End Function

    Function Resolve(ByVal id As Integer) As String
        Throw ValoreNascosto(id)
    End Function

    Function GetString(ByVal id As Integer) As String
        Throw ValoreNascosto(id)
    End Function

End Module

Friend Module SettingsReader

    Function GetInt32(ByVal id As Integer) As Integer
        Throw ValoreNascosto(id)
    End Function

    Function GetDouble(ByVal id As Integer) As Double
        Throw ValoreNascosto(id)
    End Function

    Function GetValue(ByVal id As Integer) As Integer
        Throw ValoreNascosto(id)
    End Function

End Module

Friend Module DialogTitles
    ReadOnly Property Value As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property
End Module

Friend Class SystemInfoReader

    ' La versione dell'applicazione, dalla riga "Versione: ..." di info_applicazione.txt
    Public Function ReadValue() As String
        For Each riga As String In IO.File.ReadLines("C:\fatt_elett\info_applicazione.txt")
            If riga.Contains("Versione") Then Return Microsoft.VisualBasic.Right(riga, riga.Length - 10)
        Next
        Return ""
    End Function

End Class
