Imports System.Threading
Imports System.IO

Public Class Form1
	
	'Determina la direcory in cui saranno presenti tutti i file di configurazione aziendale
	Dim file_config_azienda As String
	'La directory in cui saranno presenti tutti i file if configurazione aziendale
	Dim mainDirFolder As String = "C:\fatt_elett\"
	'DirectoryInfo è la Directory in cui è presente il seguente script PHP
    Dim configDir As New DirectoryInfo(mainDirFolder)
    Dim fileArr As System.IO.FileInfo() = configDir.GetFiles()
    Dim fileLine As System.IO.FileInfo
	'Directory PRINCIPALE di tutta l'applicazione fe_pdv.exe
    Dim mainDir As String = "C:\fatt_elett\"
	'Percorso del file di configurazione dell'applicazione
	Dim fileConfig As String = mainDir & "info_applicazione.txt"
	Dim fileConfigPath As Object
	'Percorso di log dell'applicazione
	Dim logDir As String = mainDir & "dirLog\"
	'Directory di file config dei file di log
	Dim configLogDir As String = logDir & "configLog\"
	
	'Variabile contenente tutti i percorsi completi delle cartelle che contengono i file .xml da spedire ed i file .rtf(3/4/5) da ricevere
	Dim numTextBoxDl As Integer
	Dim numTextBoxUl As Integer
	Dim varListDirDocUl As New List(Of Object)
	'Variabile contenente i tipi di documenti che saranno spediti/ricevuti
	Dim varListTipoDoc As New List(Of Object)
	'Variabile contenente tutti i percorsi dei file di log
	Dim varListLog As New List(Of Object)
    'Variabile contenente tutti gli errori trovati
    Dim allErrorLog As New List(Of Object)
	'Variabile contentente il percorso con ultima linea letta
	Dim pathErrorLogFile As New List(Of Object)
    'Variabile che contine le ultime linee lette nel file di .log
    Dim lastLineRead As New List(Of Object)
    'Numero totale di linee lette nei file di log
    Dim numberAllLines As New Integer
    'In caso di avvio automatico, l'applicazione sarà sempre in listening
    Dim avvioAuto As String
    'Bollino che indica o meno l'avvio
    Dim start As Boolean = True
    'Bollino che indica se chiudere tutto il processo dell'app
    Dim chiudiTutto As Boolean = False
    'Info riepilogative di errori nei file di log
    Dim infoResult As String = ""
    'Bollino che determina se nascondere o meno la notifica di errori subito dopo il completamento del ciclo
    Dim hideForm As Boolean = False
	Dim sleepTime As Integer
	
	Sub New()
		Dim showForm As Boolean = False
		Me.CenterToScreen()
		Me.InitializeComponent()
		Try
			'Lettura del tipo di avvio dal file di configurazione dell'applicazione
			For Each lineConfig As String In File.ReadLines(fileConfig)
				If lineConfig = "Avvio automatico: true" Then
					avvioAuto = True
					button1.Visible = True
					buttonStart.Visible = False
					buttonCloseApp.Visible = False
					buttoRefresh.Visible = False
					labelRefresh.Visible = False
					checkBoxHideForm.Visible = True
					' In automatic start this waits 300,000 ms (5 minutes) before the first check,
					' before the form is ever shown.
					Thread.Sleep(300000)
					Exit For
				End If
				If lineConfig = "Avvio automatico: false" Then
					avvioAuto = False
					buttonStart.Visible = True
					buttonCloseApp.Visible = True
					buttoRefresh.Visible = True
					button1.Visible = False
					labelRefresh.Visible = True
					checkBoxHideForm.Visible = False
				End If
			Next
			' Assigning True or False stores "True" or "False"; the value stays empty only when no
			' start-type line matched.
			If avvioAuto = "" Then
				MsgBox("Tipo di avvio NON trovato, per risolvere il problema reinstallare l'applicazione.", MsgBoxStyle.OkOnly)
				Exit Sub
			End If
			Do
				showForm = getShowForm()
				If Not showForm And CBool(avvioAuto) Then
					Me.Close()
					Exit Sub
				End If
				For Each fileLine In fileArr
					file_config_azienda = fileLine.Name
					' Only files containing "config_" and ".php" but not "elab_" count as company
					' configs. In manual mode start becomes False after the first pass, so later
					' passes run only after a button sets it again.
					If file_config_azienda.Contains("config_") And Not file_config_azienda.Contains("elab_") And file_config_azienda.Contains(".php") And start Then
						Try
							fileConfigPath = mainDir & file_config_azienda
							sleepTime = GetSettingItem(mainDirFolder & file_config_azienda, "$sleeptime")
							' 2,700,000 ms is 45 minutes, the shortest wait allowed. An empty or
							' non-numeric setting fails the Integer conversion and ends start-up
							' through the catch below.
							If sleepTime < 2700000 Then
								sleepTime = 2700000
							End If
						Catch ex As Exception
							MsgBox("Errore fatale, valori del Configuratore non trovati. Ex: " & ex.Message & vbCrLf & "Error line: " & GetLineNumber(ex), MsgBoxStyle.Critical)
							Exit Sub
						End Try
						' This adds each log path and a zero count in parallel.
						' infiniteSearchError clears both lists at its end, so every config file
						' starts a fresh scan.
						getPathLog()
						infiniteSearchError()
					End If
				Next
				' Senza file di configurazione aziendale l'avvio automatico attende il tempo minimo
				' prima del ciclo successivo, invece di ripeterlo subito
				If CBool(avvioAuto) And sleepTime = 0 Then
					Thread.Sleep(2700000)
				End If
				If Not CBool(avvioAuto) And start Then
					start = False
					labelRefresh.Text = infoResult
					Me.CenterToScreen()
					' This blocks until the dialog closes; the loop repeats only when a button set
					' start again, and closing the window without a button stops it like chiudiTutto.
					Me.ShowDialog()
					If chiudiTutto Or Not start Then
						Me.Close()
						Exit Sub
					End If
				End If
			Loop
		Catch ex As Exception
			MsgBox("Errore fatale nell'esecuzione del programma fe_pdv_form: " & ex.Message & vbCrLf & "Error line: " & GetLineNumber(ex), MsgBoxStyle.Critical)
		End Try
	End Sub
	
	<STAThread>
	Public Shared Sub Main()
		' All work runs inside the constructor; Main only creates the form.
		Dim f As New Form1
	End Sub
	
	Function infiniteSearchError() As Object
		Dim errorLine As String = ""
		Dim pathLog As String
		Dim allLinesLog As Integer
		Dim numberCicle As integer = 0
		Dim checkEndCicle As Boolean = false
		Dim fileLog As FileStream = Nothing
		Dim file_reader As StreamReader = Nothing
				
		Try
			' CreateDirectory also returns an existing directory, so configLogDir always exists
			' after this line.
			If Directory.CreateDirectory(configLogDir).Exists = False then
				Directory.CreateDirectory(configLogDir)
			End If
			'Primo ciclo: legge tutti i file di log e restituisce tutti gli errori, memorizzandoli nella variabile allErrorLog

            'Loop per la determinazione delle linee che sono state scritte di nuovo
            'Controllo che la lunghezza allErrorLog sia maggiore del numero totale di linee nei file di log meno le ultime della precedente lettura
            numberCicle=0
            For Each pathLog In varListLog
				Thread.Sleep(10)
				readLastLinesFile(pathLog, numberCicle)
				' The line count is taken before the stream is opened, so lines appended in
				' between are left for the next pass, which starts after this count.
				' FileShare.ReadWrite lets the log be counted and read while fe_pdv.exe may still
				' have it open for writing.
				allLinesLog = 0
				Using contaRighe As New StreamReader(New FileStream(pathLog, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
					Do While contaRighe.ReadLine() IsNot Nothing
						allLinesLog = allLinesLog + 1
					Loop
				End Using
				fileLog = New FileStream(pathLog,FileMode.Open, FileAccess.Read,FileShare.ReadWrite) 
				file_reader = New StreamReader(fileLog) 
				Dim checkFirstLoop = True
                Dim insertIndicator As Integer = 0
				Thread.Sleep(100)
                For i As Integer = 1 To allLinesLog
					Dim indexLineString As String = file_reader.ReadLine
					' Lines up to the count saved from the previous pass are skipped, and only
					' lines containing "ERRORE" in any case are collected. The saved count may be
					' text read from the per-user file; the comparison converts it to a number.
					If indexLineString IsNot Nothing And i > lastLineRead(numberCicle) Then
						If indexLineString.ToUpper.Contains("ERRORE") Then
							' The header (blank line, file name, blank line) is added once per
							' log, only before its first new error.
							If checkFirstLoop Then
								allErrorLog.Add("")
								allErrorLog.Add("### File log:" & pathLog & " ###")
								allErrorLog.Add("")
								checkFirstLoop = False
							End If
                            allErrorLog.Add(indexLineString)
                            errorLine = indexLineString
                        End If
                    End If
					If i Mod 1000 = 0 Then	
						Thread.Sleep(10)
					End If
				Next
				lastLineRead(numberCicle) = allLinesLog
                checkEndCicle = True
                ' One entry per log, in varListLog order. writeInfoInLogFile reads this list by
                ' the same position, so both loops must walk varListLog in the same order.
                pathErrorLogFile.Add(lastLineRead(numberCicle))
				numberCicle = numberCicle+1
				Thread.Sleep(10)
				file_reader.Close()
				fileLog.Close()
			Next

            errorLabel.Text = errorLine
            If checkEndCicle = True Then
				Thread.Sleep(10)
				writeInfoInLogFile()
				Thread.Sleep(10)
				writeErrorLog()
			End If
			checkEndCicle = False
			' The wait runs on the form's own thread, so the window does not respond during it.
			If avvioAuto Then
				Thread.Sleep(sleepTime)
            End If
		Catch ex As Exception
			MsgBox("ERRORE FATALE NELLA LETTURA DEI FILE LOG, QUESTO PROCESSO VERRA' CHIUSO. " & ex.Message & vbCrLf & "Error line: " & GetLineNumber(ex), MsgBoxStyle.Critical)
            Me.Close()
            Exit Function
		Finally
			' Anche dopo un errore il log letto viene chiuso e il ciclo successivo riparte da liste vuote
			If file_reader IsNot Nothing Then file_reader.Close()
			varListLog.Clear()
			lastLineRead.Clear()
			pathErrorLogFile.Clear()
			allErrorLog.Clear()
		End Try
	
	End Function
	
	''' <summary>
	''' The per-user state file is the log name minus its last four characters, plus "-" and the
	''' user name, plus ".txt". For example, "invio.log" becomes "configLog\invio-&lt;user&gt;.txt".
	''' Its first line is the count already read. With no state file the count is 0 and the whole
	''' log is scanned.
	''' </summary>
	Function readLastLinesFile(logFileName, numCiclo) As Object
		Dim fileUtenteTrovato As Boolean = false
		Dim lenFileName As Integer = Len(System.IO.Path.GetFileName(logFileName))
		Dim ris As String = Microsoft.VisualBasic.Left(System.IO.Path.GetFileName(logFileName), lenFileName - 4)
		logFileName = configLogDir & ris
		For Each Str As String In My.Computer.FileSystem.GetFiles(configLogDir)
			If Str = logFileName & "-" & Environment.UserName & ".txt" And Str <> "" Then
				fileUtenteTrovato = True
				Dim fileLog As FileStream = New FileStream(Str,FileMode.Open, FileAccess.Read,FileShare.ReadWrite) 
				Dim file_reader As StreamReader = New StreamReader(fileLog) 
				lastLineRead(numCiclo) = file_reader.ReadLine
				fileLog.Close()
				file_reader.Close()
				exit for
			End If
		Next	
    	if fileUtenteTrovato = False Then
			lastLineRead(numCiclo) = 0
		End If
	End Function
	
	Function writeInfoInLogFile() As Object
		Try
			Dim countForArrayPath = 0
			For Each pathLogFile As String In varListLog
				Dim lenFileName As Integer = Len(System.IO.Path.GetFileName(pathLogFile))
				Dim ris As String = Microsoft.VisualBasic.Left(System.IO.Path.GetFileName(pathLogFile), lenFileName - 4)
				pathLogFile = configLogDir & ris & "-" & Environment.UserName & ".txt"
				if File.Exists(pathLogFile) = false Then
					Dim createFileLine As FileStream = File.Create(pathLogFile)
					createFileLine.Close()
				End If
				' StreamWriter without append overwrites the file, so it holds only the latest
				' count.
				Dim writeLogFile As StreamWriter = New StreamWriter(pathLogFile)
				writeLogFile.WriteLine(pathErrorLogFile(countForArrayPath))
				writeLogFile.Close	
				countForArrayPath = countForArrayPath + 1		
			Next
		Catch ex As Exception
			MsgBox("ERRORE NELLA MODIFICA DEL FILE CONFIG DI LOG, Ex" & ex.Message & vbCrLf & "Error line: " & GetLineNumber(ex), MsgBoxStyle.Critical)
		End Try
    End Function
    
    Function writeErrorLog() As Object
		Dim allErrorLogCurrentForm As New List(Of Object)
		Try
			' New errors go above those already listed, so the latest pass appears first.
			For Each item As String In listBox1.Items
                allErrorLogCurrentForm.Add(item)
            Next
            listBox1.Items.Clear()
            For Each item As String In allErrorLog
                listBox1.Items.Add(item)
            Next
            For Each str As String In allErrorLogCurrentForm
                listBox1.Items.Add(str)
            Next
            ' In automatic mode the window opens only when this pass found errors and
            ' notifications were not disabled.
            If avvioAuto And hideForm = False And allErrorLog.Count > 0 Then
                Me.CenterToScreen()
                Me.ShowDialog
            End If
            allErrorLog.Clear()
        Catch ex As Exception
            listBox1.Items.Add("Errore fatale nella scruttura e visualizzazione dei log" & System.DateTime.Now)
        End Try
		
    End Function
    
    Function GetSettingItem(File As String, Identifier As String) As String
        Dim SettingItem As String = ""
        If IO.File.Exists(File) = True Then
            Dim FileReader As New IO.StreamReader(File)
            Do Until FileReader.Peek = -1
                Dim Str As String = FileReader.ReadLine
                ' Runs of whitespace collapse to one space, so "$sleeptime  =  '3000000';" becomes
                ' "$sleeptime = '3000000';" and yields "3000000". Double quotes are used only when
                ' there is no single quote. When several lines match, the last one wins.
                Str = System.Text.RegularExpressions.Regex.Replace(Str, "\s{2,}", " ")
                If Str.StartsWith(Identifier & "=") Or Str.StartsWith(Identifier & " =") Then
                    Dim FirstCharLocation, SecondCharLocation As Object
                    FirstCharLocation = Str.IndexOf("'")
                    SecondCharLocation = Str.LastIndexOf("'")
                    If FirstCharLocation = -1 Then
                        FirstCharLocation = Str.IndexOf("""")
                        SecondCharLocation = Str.LastIndexOf("""")
                    End If
                    If FirstCharLocation <> -1 And SecondCharLocation <> -1 And FirstCharLocation <> SecondCharLocation Then
                        Dim PathLength As Object = SecondCharLocation - FirstCharLocation
                        SettingItem = Str.Substring(FirstCharLocation + 1, PathLength - 1)
                    End If
                End If
            Loop
            FileReader.Close()
        Else
            ' A missing file gives an empty string.
            Return ""
        End If
        Return SettingItem
    End Function
    
    Function getPathLog() as Object
		If Directory.Exists(logDir) = False Then
			Directory.CreateDirectory(logDir)
		End If
		For Each Str As String In My.Computer.FileSystem.GetFiles(logDir)
			varListLog.Add(Str)
			lastLineRead.Add(0)
        Next
    End Function
    
    'Bottone che chiude la finestra del form
    Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    
    'Avvia l'applicazione fe_pdv.exe
    Sub ButtonStartClick(sender As Object, e As EventArgs)
        labelRefresh.Text = ""
        Process.Start(mainDir & "fe_pdv.exe")
        start = True
        infoResult = "Esecuzione applicazione riuscita"
        Me.Close()
    End Sub
    
    Sub ButtoRefreshClick(sender As Object, e As EventArgs)
        labelRefresh.Text = ""
        start = True
        infoResult = "Aggiornamento dettaglio errori riuscito"
        Me.Close()
    End Sub
    
    Sub ButtonCloseAppClick(sender As Object, e As EventArgs)
    	chiudiTutto = True
        Me.Close()
    End Sub
    
    Sub CheckBoxHideFormCheckedChanged(sender As Object, e As EventArgs)
    	
    	If checkBoxHideForm.Checked Then
    		Dim result As DialogResult = MessageBox.Show("Confermi di disabilitare le notifiche in futuro?", "Messaggio di fe_pdv_form", MessageBoxButtons.YesNo)
        	If result = DialogResult.Yes Then
        		hideForm = True
        		Dim pathFileConfig As String = configLogDir & "file_config_form_" & Environment.UserName & ".txt"
        		
        		If System.IO.File.Exists( pathFileConfig ) Then
        			Dim listLines as New List(Of String)(System.IO.File.ReadAllLines(pathFileConfig))
					listLines.RemoveAt(0)
				End If
				' The appended "false" is read by getShowForm; in automatic mode the loop then
				' closes the form at its next start.
				Dim stw As System.IO.StreamWriter = New System.IO.StreamWriter(pathFileConfig, True)
				stw.WriteLine("false")
				stw.Close()
				Me.Close()
        		
        	Else
				checkBoxHideForm.Checked = False
			End If
		End If
    End Sub
    
    ''' <summary>
    ''' Any line exactly "false" in the per-user file disables notifications; with no file,
    ''' notifications stay on.
    ''' </summary>
    Function getShowForm() As Object
    	if System.IO.File.Exists(configLogDir & "file_config_form_" & Environment.UserName & ".txt") Then
    		Using sr As StreamReader = File.OpenText(configLogDir & "file_config_form_" & Environment.UserName & ".txt")
		        Do While sr.Peek() >= 0
				Dim str as String = sr.ReadLine
					If str= "false" Then
						Return False
					End If
		        Loop
		    End Using	
    	End If
    	return True
    End Function
    
    ''' <summary>
    ''' Returns the line number of the exception's top stack frame, which is 0 when no debug symbols
    ''' are available.
    ''' </summary>
    Function GetLineNumber(ByVal ex As System.Exception) As Object
		Dim st As StackTrace = New StackTrace(ex, True)
		Return st.GetFrame(0).GetFileLineNumber().ToString()
    End Function
   
End Class
