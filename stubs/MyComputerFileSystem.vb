' Stand-in per My.Computer.FileSystem.GetFiles del run-time di Visual Basic, compilato in fe_pdv_form solo
' fuori da Windows (fepdvform.vbproj). Sotto Mono GetFiles("C:\fatt_elett\dirLog\") restituisce
' "<cartella corrente>/C:/fatt_elett/dirLog/<nome>": Form1.readLastLinesFile non troverebbe mai il file per
' utente di dirLog\configLog\. Come su Windows, qui ogni file e' la cartella come data, unita con "\" al nome.
Namespace My

    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property FileSystem As New FileSystemWindows
    End Class

    Friend Class FileSystemWindows
        Public Function GetFiles(cartella As String) As String()
            Return New IO.DirectoryInfo(cartella).GetFiles().Select(Function(f) cartella.TrimEnd("\"c) & "\" & f.Name).ToArray()
        End Function
    End Class

End Namespace
