Partial Public Class FtpSettingsForm

    Private _retryCount As Integer
    Private _portNumber As Integer
    Private _execPathText As String
    Private _scriptsNameText As String
    Private _verifyChecksum As Boolean
    Private _timeoutSeconds As Integer
    Private _installationCode As String
    Private _sessionProfileName As String
    Private _deleteAfterTransfer As Boolean
    Private _preserveTimestamps As Boolean

    ' Crea le liste dei nomi dei controlli delle righe, riempite durante il salvataggio
    Private Sub createControls()
        _labelNamesA = New List(Of String)
        _remoteFiles = New List(Of String)
        _ignoredNames = New List(Of String)
        _pendingUploads = New List(Of String)
        _labelNamesC = New List(Of String)
        _errorLog = New List(Of String)
        _labelNamesD = New List(Of String)
        _transferHistory = New List(Of String)
    End Sub

    ' Ricompone i nomi dei controlli del primo gruppo di righe, fino a _retryCount
    Private Sub refreshControlNames()
        _labelNamesA.Clear()
        _remoteFiles.Clear()
        _ignoredNames.Clear()
        _pendingUploads.Clear()
        For i As Integer = SettingsReader.GetInt32(7172) To _retryCount
            _labelNamesA.Add(String.Concat(StringResolver.Resolve(8200), CStr(i)))
            _remoteFiles.Add(String.Concat(StringResolver.Resolve(8212), CStr(i)))
            _ignoredNames.Add(String.Concat(StringResolver.Resolve(8224), CStr(i)))
            _pendingUploads.Add(String.Concat(StringResolver.Resolve(8231), CStr(i)))
        Next
    End Sub

    ' Il certificato si puo' considerare attendibile solo con FTPS abilitato
    Private Sub enableOptionConfig()
        trustCertificate.Enabled = enableFtps.Checked
    End Sub

    ' Segnala nel log una cartella delle configurazioni su disco di rete
    Private Sub checkDiskType()
        If New IO.DriveInfo(_folderPath).DriveType = IO.DriveType.Network Then
            _logList.Items.Add(StringResolver.Resolve(8410))
        End If
    End Sub

    Private Sub deleteErrorLog()
        _errorLog.Clear()
    End Sub

    ' Scrive i messaggi del log nel file di log del configuratore
    Private Function sendLog() As Boolean
        IO.File.AppendAllLines(StringResolver.Resolve(11234), _logList.Items.Cast(Of String)())
        Return True
    End Function

    ' Salvata la configurazione, il suo tipo non si cambia piu'
    Private Sub typeFalse()
        configType.Enabled = False
    End Sub

    Private Sub ArrangeControls()
        Me.PerformLayout()
    End Sub

    Private Function ReadStoredValue(ByVal File As String, ByVal Identifier As String) As String
        Return New Motore().GetSettingItem(File, Identifier)
    End Function

End Class
