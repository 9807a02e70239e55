' L'avvio di config_fe_pdv: My.MyApplication crea il modulo principale come fa Sub Main.
Public Class AvvioTests

    ''' <summary>
    ''' ModuloPrincipale uses reflection to create the application object through its nonpublic
    ''' constructor and calls OnCreateMainForm to build the main form the way startup does. It then
    ''' returns the form and, through the ByRef argument, the arrayDotNetVersion list as it stands
    ''' after that call.
    ''' </summary>
    Private Shared Function ModuloPrincipale(ByRef versioni As ArrayList) As Form
        Dim tipo As Type = GetType(App.FtpSettingsForm).Assembly.GetType("App.My.MyApplication")
        Dim applicazione As Object = Activator.CreateInstance(tipo, True)
        tipo.GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(applicazione, Nothing)
        versioni = CType(tipo.GetField("arrayDotNetVersion", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(applicazione), ArrayList)
        Return CType(tipo.GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(applicazione), Form)
    End Function

    <Fact>
    Sub Avvio_VersioniDotNetEModuloConISuoiControlli()
        Dim versioni As ArrayList = Nothing
        Dim modulo As Form = ModuloPrincipale(versioni)

        Assert.IsType(Of App.FtpSettingsForm)(modulo)
        ' Contains compares whole entries, so each expected string must be present exactly as one
        ' element of the list.
        Assert.Contains("v4 full  4.8.03761", versioni.Cast(Of String)())
        Assert.Contains("Versione: 4.8", versioni.Cast(Of String)())
        ' Controls looks up children by Name, so every listed control must sit directly on the
        ' form rather than inside a container.
        For Each nome As String In {"ConfigName", "configType", "comboBoxAziende", "execPath", "scriptsName", "_filterBox",
                                    "fingerprintTypeCombo", "timeout", "waitTime", "enableFtps", "trustCertificate", "_logList", "buttonShowLog"}
            Assert.NotNull(modulo.Controls(nome))
        Next
    End Sub

    <Fact>
    Sub Salva_EsegueSaveAndRunScriptFinoAlPrimoValoreNascosto()
        Dim versioni As ArrayList = Nothing
        Dim modulo As Form = ModuloPrincipale(versioni)
        ' PerformClick raises Click only when the button can be selected, so the form is shown
        ' first.
        modulo.Show()

        Dim errore As InvalidOperationException = Assert.Throws(Of InvalidOperationException)(Sub() CType(modulo.Controls("buttonSave"), Button).PerformClick())
        modulo.Close()

        Assert.Contains("SaveAndRunScript", errore.StackTrace)
        ' The prefix is the text that ValoreNascosto builds, so the exception comes from one of
        ' the hidden-value helpers.
        Assert.StartsWith("Valore nascosto n. 7016", errore.Message)
    End Sub

End Class
