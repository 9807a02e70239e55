<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' I lavori di fe_pdv_form, dal Form1 che il suo Sub Main crea; le finestre le chiude il test (Finestre).
Public Class Form1Tests

    Private Const LogModulo As String = CartellaFattElett.DirLog & "config_modulo.log"
    ''' <summary>
    ''' The header carries the path as Form1 builds it from its own C:\fatt_elett\ folder, not the
    ''' Cartella path the test writes through.
    ''' </summary>
    Private Const IntestazioneModulo As String = "### File log:C:\fatt_elett\dirLog\config_modulo.log ###"

    ''' <summary>
    ''' Fields are set by reflection; avvioAuto is a String, so callers pass "True" or "False" as
    ''' text.
    ''' </summary>
    Private Shared Sub Imposta(modulo As Form1, campo As String, valore As Object)
        GetType(Form1).GetField(campo, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(modulo, valore)
    End Sub

    ' Form1 senza tipo di avvio: mostra il messaggio ed esce dal costruttore lasciando il modulo pronto
    Private Shared Function ModuloSenzaTipoDiAvvio(avvioAuto As String) As Form1
        Dim modulo As Form1
        ' With no start-type line, the constructor shows one message and returns; the single
        ' queued action answers it with OK.
        Using New Finestre(Sub(f) f.DialogResult = DialogResult.OK)
            modulo = New Form1()
        End Using
        Imposta(modulo, "avvioAuto", avvioAuto)
        ' A zero sleepTime makes the automatic-mode wait at the end of infiniteSearchError return
        ' at once.
        Imposta(modulo, "sleepTime", 0)
        Return modulo
    End Function

    <Fact>
    Sub AvvioManuale_ElencaGliErroriERispondeAiPulsanti()
        Using New CartellaFattElett("Versione: 1.0", "Avvio automatico: false")
            For Each nome As String In {"modulo", "altro"}
                ' Both names pass the config_/.php filter, so the first loop pass scans every log
                ' twice. The second scan starts from the saved counts and adds nothing. The value
                ' 2700000 equals the minimum and is kept.
                File.WriteAllLines(CartellaFattElett.Cartella & "config_" & nome & ".php", {"<?php", "$avvioauto = 'N';", "$sleeptime = '2700000';", "$versione = '1.0';"})
            Next
            File.WriteAllLines(LogModulo, {"d  -  avvio", "d  -  ERRORE primo", "d  -  errore secondo"})
            File.WriteAllLines(CartellaFattElett.DirLog & "config_altro.log", {"d  -  ERRORE altro"})
            ' Ultima elaborazione di due ore fa: senza il file elab_ conterebbero i minuti da mezzanotte
            Dim elab As String = CartellaFattElett.Cartella & "elab_config_modulo.php"
            Dim prima As String = DateTime.Now.AddHours(-2) & vbCrLf
            File.WriteAllText(elab, prima)
            ' buttonStart launches fe_pdv.exe from the main folder, so a runnable assembly is
            ' copied there.
            File.Copy(GetType(fe_pdv.Motore).Assembly.Location, CartellaFattElett.Cartella & "fe_pdv.exe")
            Dim liste As New List(Of String())
            Dim conteggio As String = ""
            ' The actions run in dialog order: the first pass is answered with Refresh, the second
            ' with Start, and the third with Close App, which sets chiudiTutto.
            Using finestre As New Finestre(
                Sub(f)
                    liste.Add(Finestre.Lista(f))
                    ' The line is appended before Refresh, so the next pass finds exactly one new
                    ' error.
                    File.AppendAllLines(LogModulo, {"d  -  ERRORE terzo"})
                    Finestre.Clicca(f, "buttoRefresh")
                End Sub,
                Sub(f)
                    liste.Add(Finestre.Lista(f))
                    ' After the second pass the module log holds 3 + 1 = 4 lines. That count was
                    ' written to its per-user state file.
                    conteggio = File.ReadAllLines(CartellaFattElett.DirLog & "configLog/config_modulo-" & Environment.UserName & ".txt")(0)
                    Finestre.Clicca(f, "buttonStart")
                End Sub,
                Sub(f) Finestre.Clicca(f, "buttonCloseApp"))
                ' Main returns only when the constructor exits, which here happens after
                ' buttonCloseApp.
                Form1.Main()
                Assert.True(finestre.Eseguite)
            End Using

            ' Le due configurazioni leggono i log nello stesso passaggio: ogni errore e' elencato una volta sola
            Dim modulo As String() = {"", IntestazioneModulo, "", "d  -  ERRORE primo", "d  -  errore secondo"}
            Dim altro As String() = {"", "### File log:C:\fatt_elett\dirLog\config_altro.log ###", "", "d  -  ERRORE altro"}
            ' The log order follows the directory listing, so either order of the two blocks is
            ' accepted.
            Assert.Contains(String.Join("|", liste(0)), {String.Join("|", modulo.Concat(altro)), String.Join("|", altro.Concat(modulo))})
            ' "Visualizza dettaglio errori" aggiunge sopra a quelli gia' elencati solo la riga nuova
            Assert.Equal(modulo.Take(3).Concat({"d  -  ERRORE terzo"}).Concat(liste(0)), liste(1))
            Assert.Equal("4", conteggio)
            ' "Avvia invia / ricevi" ha avviato C:\fatt_elett\fe_pdv.exe, che elabora la configurazione
            For attesa As Integer = 1 To 300
                If File.ReadAllText(elab) <> prima Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.NotEqual(prima, File.ReadAllText(elab))
        End Using
    End Sub

    <Fact>
    Sub AvvioManuale_LaCasellaDiChiusuraChiudeIlProgramma()
        Using New CartellaFattElett("Versione: 1.0", "Avvio automatico: false")
            ' Close() manda al modulo lo stesso WM_CLOSE della casella di chiusura. Il programma gira in un
            ' thread a parte: se dopo la chiusura ripetesse il ciclo senza fine, il test lo vede dall'attesa scaduta
            Dim programma As New Threading.Thread(
                Sub()
                    ' Closing the dialog without a button leaves start False, so the constructor
                    ' must close the form and return.
                    Using New Finestre(Sub(f) f.Close())
                        Form1.Main()
                    End Using
                End Sub) With {.IsBackground = True}
            programma.SetApartmentState(Threading.ApartmentState.STA)
            programma.Start()
            ' If the thread has not finished within 60000 ms, the test counts the loop as
            ' repeating.
            Assert.True(programma.Join(60000))
        End Using
    End Sub

    <Fact>
    Sub AvvioAutomatico_SiApreSoloConNuoviErroriEDisabilitaLeNotifiche()
        Using New CartellaFattElett("Versione: 1.0")
            ' In automatic mode, writeErrorLog opens the dialog only when the pass collected
            ' errors.
            Dim modulo As Form1 = ModuloSenzaTipoDiAvvio("True")
            File.WriteAllLines(LogModulo, {"d  -  tutto bene"})
            Dim aperte As Integer = 0
            ' The log has no ERRORE line, so no window is expected and aperte must stay 0.
            Using New Finestre(Sub(f) aperte += 1)
                modulo.getPathLog()
                modulo.infiniteSearchError()
            End Using
            Assert.Equal(0, aperte)

            File.AppendAllLines(LogModulo, {"d  -  ERRORE di invio"})
            ' button1 calls Close, which ends the ShowDialog inside writeErrorLog.
            Using finestre As New Finestre(Sub(f) Finestre.Clicca(f, "button1"))
                ' The Finally block clears varListLog and lastLineRead, so getPathLog must run
                ' before every pass. The saved counts come back from the per-user state files.
                modulo.getPathLog()
                modulo.infiniteSearchError()
                Assert.True(finestre.Eseguite)
            End Using

            File.AppendAllLines(LogModulo, {"d  -  ERRORE di ricezione"})
            Dim lista As String() = {}
            Dim domanda As String = ""
            Using finestre As New Finestre(
                Sub(f)
                    lista = Finestre.Lista(f)
                    ' Checking the box opens the confirmation. The second action answers Yes,
                    ' which appends "false" and closes the form.
                    CType(f.Controls("checkBoxHideForm"), CheckBox).Checked = True
                End Sub,
                Sub(f)
                    domanda = Finestre.Testo(f)
                    f.DialogResult = DialogResult.Yes
                End Sub)
                modulo.getPathLog()
                modulo.infiniteSearchError()
                Assert.True(finestre.Eseguite)
            End Using

            ' Il passaggio aggiunge solo la riga nuova, sopra a quella del passaggio precedente
            Assert.Equal({"", IntestazioneModulo, "", "d  -  ERRORE di ricezione", "", IntestazioneModulo, "", "d  -  ERRORE di invio"}, lista)
            Assert.Equal("Confermi di disabilitare le notifiche in futuro?", domanda)
            Assert.Contains("false", File.ReadAllLines(CartellaFattElett.DirLog & "configLog/file_config_form_" & Environment.UserName & ".txt"))
            ' Any line exactly "false" in the per-user file makes getShowForm return False.
            Assert.False(CBool(modulo.getShowForm()))
        End Using
    End Sub

    <Fact>
    Sub Ricerca_DopoUnLogBloccatoOgniConteggioVaAlSuoLog()
        Using New CartellaFattElett("Versione: 1.0")
            Dim modulo As Form1 = ModuloSenzaTipoDiAvvio("True")
            File.WriteAllLines(CartellaFattElett.DirLog & "config_a.log", {"d  -  avvio"})
            File.WriteAllLines(CartellaFattElett.DirLog & "config_b.log", {"d  -  avvio", "d  -  fine"})
            ' Il secondo log nell'ordine di lettura, bloccato da un altro programma, ferma il ciclo con il messaggio
            Dim logs As String() = Directory.GetFiles(CartellaFattElett.DirLog)
            Dim messaggio As String = ""
            ' FileShare.None makes Form1's open of this log fail. The catch then shows the fatal
            ' message, and the Finally block empties every list.
            Using New FileStream(logs(1), FileMode.Open, FileAccess.Read, FileShare.None)
                Using New Finestre(
                    Sub(f)
                        messaggio = Finestre.Testo(f)
                        f.DialogResult = DialogResult.OK
                    End Sub)
                    modulo.getPathLog()
                    modulo.infiniteSearchError()
                End Using
            End Using
            Assert.StartsWith("ERRORE FATALE NELLA LETTURA DEI FILE LOG", messaggio)

            ' Il ciclo successivo scrive nel file per utente di ogni log le righe di quel log
            modulo.getPathLog()
            ' The failed pass never reached writeInfoInLogFile, so this pass writes each state
            ' file from scratch. config_a must read 1 and config_b must read 2.
            modulo.infiniteSearchError()
            For Each log As String In logs
                Dim conteggio As String = CartellaFattElett.DirLog & "configLog/" & Path.GetFileNameWithoutExtension(log) & "-" & Environment.UserName & ".txt"
                Assert.Equal(CStr(File.ReadAllLines(log).Length), File.ReadAllLines(conteggio)(0))
            Next
        End Using
    End Sub

    <Fact>
    Sub SenzaTipoDiAvvio_Messaggio()
        Using New CartellaFattElett("Versione: 1.0")
            Dim messaggio As String = ""
            Using New Finestre(
                Sub(f)
                    messaggio = Finestre.Testo(f)
                    f.DialogResult = DialogResult.OK
                End Sub)
                ' Without a start-type line the constructor shows the message and returns, so Main
                ' ends after one window.
                Form1.Main()
            End Using
            Assert.Equal("Tipo di avvio NON trovato, per risolvere il problema reinstallare l'applicazione.", messaggio)
        End Using
    End Sub

    <Fact>
    Sub Ricerca_SoloRigheErroreConIntestazioneUnaVoltaPerLog()
        Using New CartellaFattElett("Versione: 1.0")
            ' "False" keeps writeErrorLog from opening a dialog, so the list box is read directly.
            Dim modulo As Form1 = ModuloSenzaTipoDiAvvio("False")
            ' Matching ignores case, so both lowercase errors are collected. config_c has no match
            ' and gets no header, which leaves two headers.
            File.WriteAllLines(CartellaFattElett.DirLog & "config_a.log", {"d  -  avvio", "d  -  Errore minuscolo", "d  -  ok", "d  -  ERRORE maiuscolo"})
            File.WriteAllLines(CartellaFattElett.DirLog & "config_b.log", {"d  -  tutto bene", "d  -  errore di rete"})
            File.WriteAllLines(CartellaFattElett.DirLog & "config_c.log", {"d  -  nessun problema"})

            modulo.getPathLog()
            modulo.infiniteSearchError()

            Dim lista As String() = Finestre.Lista(modulo)
            Assert.Equal(2, lista.Count(Function(riga) riga.StartsWith("### File log:")))
            Dim a As Integer = Array.FindIndex(lista, Function(riga) riga.EndsWith("config_a.log ###"))
            ' A blank line precedes each header, so the slice starts one entry before the header's
            ' index.
            Assert.Equal({"", lista(a), "", "d  -  Errore minuscolo", "d  -  ERRORE maiuscolo"}, lista.Skip(a - 1).Take(5))
            Dim b As Integer = Array.FindIndex(lista, Function(riga) riga.EndsWith("config_b.log ###"))
            Assert.Equal({"", lista(b), "", "d  -  errore di rete"}, lista.Skip(b - 1).Take(4))
        End Using
    End Sub

End Class
