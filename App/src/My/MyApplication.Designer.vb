Option Strict On
Option Explicit On

Namespace My
    
    Partial Friend Class MyApplication

        Private arrayDotNetVersion As New ArrayList()
        
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = false
            Me.EnableVisualStyles = true
            Me.SaveMySettingsOnExit = true
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub
        
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Protected Overrides Sub OnCreateMainForm()
            Dim versioniDotNet As String = ""
        
                '-------------------------------------------------------------------
            '--------parte prima di eseguire il form principale
            Dim versioneFramework As VerDotNet
            Try
                versioneFramework = New VerDotNet
                For Each versione As Object In versioneFramework.getDotNetVersion45lesser()
                    arrayDotNetVersion.Add(versione)
                Next
                arrayDotNetVersion.Add(" ")
                arrayDotNetVersion.Add("-------------------------")
                arrayDotNetVersion.Add("Ultima versione .NET Framework compatibile installata")
                arrayDotNetVersion.Add("Versione: " & versioneFramework.getDotNetVersion45greater())
                arrayDotNetVersion.Add("-------------------------")
                arrayDotNetVersion.Add(" ")
                arrayDotNetVersion.Add("Per risolvere questo problema consultare il manuale: andare nella sezione 'Prerequisiti installazione' e 'Risoluzione dei problemi' ")
                arrayDotNetVersion.Add(" ")
                versioniDotNet = String.Join(Environment.NewLine, arrayDotNetVersion.ToArray())
            Catch exVersioneFramework As Exception
                MsgBox("Errore nella ricerca del .NET Framework" & vbCrLf & "Eccezione:" & exVersioneFramework.Message)
            End Try


            '-------------------------------------------------------------------
            'parte seconda: eseguire il form principale
            Try
                Me.MainForm = My.Forms.FtpSettingsForm
            Catch exForm As Exception
                'Se non trova il framework giusto mostro il problema
                MsgBox("Errore fatale nell'esecuzione del programma config_fe_pdv: " & vbCrLf & versioniDotNet & vbCrLf & "Eccezione:" & exForm.Message)
                'Senza form principale il programma termina qui
                Environment.Exit(1)
            End Try
        End Sub
        
        Public Function GetLineNumber(ByVal ex As Exception) As [Object]
            Dim trace As New StackTrace(ex, True)

            Return trace.GetFrame(0).GetFileLineNumber().ToString()
        End Function


    End Class
End Namespace
