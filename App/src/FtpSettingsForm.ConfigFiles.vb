Imports System.IO

Partial Public Class FtpSettingsForm
    Inherits Form

#Region " Variables globales "

    Private _logList As ListBox
    Private _filterBox As TextBox
    Private _folderPath As String
    Private _filePath As String
    Private _keyName As String
    Private _encryptedConfig As String
    Private _isSaveFailed As Boolean
    Private _labelNamesA As List(Of String)
    Private _remoteFiles As List(Of String)
    Private _ignoredNames As List(Of String)
    Private _pendingUploads As List(Of String)
    Private _labelNamesC As List(Of String)
    Private _errorLog As List(Of String)
    Private _labelNamesD As List(Of String)
    Private _transferHistory As List(Of String)
    Private _lastExtension As String
    Private WithEvents trustCertificate As CheckBox
    Private WithEvents enableFtps As CheckBox

#End Region

#Region " Funciones para buscar/crear/actualizar configuraciones. "
    Private Sub DeleteMatchingFiles()
        Dim files() As String = Directory.GetFiles(_folderPath)
        ' Loop bounds come from settings lookups and are used as zero-based indexes into files, so
        ' any value past the file count throws before the delete.
        For i As Integer = SettingsReader.GetValue(7612) To files.Length - 1 Step SettingsReader.GetValue(7624)
            Dim fileName = files(i)
            If fileName.ToLower().Contains(StringResolver.GetString(11724)) Then
                ' VB's "=" binds tighter than "And", so this reads as filterHit And (nameHit =
                ' flag), not (filterHit And nameHit) = flag. "And" does not short-circuit, so both
                ' Contains calls always run.
                If _filterBox.Text.ToLower().Contains(StringResolver.GetString(11767)) And fileName.ToLower().Contains(StringResolver.GetString(11767)) = CBool(SettingsReader.GetValue(7616)) Then
                    File.Delete(fileName)
                ElseIf _filterBox.Text.ToLower().Contains(StringResolver.GetString(11767)) = CBool(SettingsReader.GetValue(7620)) And fileName.ToLower().Contains(StringResolver.GetString(11767)) Then
                    File.Delete(fileName)
                End If
            End If
        Next
    End Sub


    Private Sub UpdateRowVisibility()
        Dim i As Integer = SettingsReader.GetValue(7628)
        Dim firstLast As Integer = SettingsReader.GetValue(7632)
        Dim secondLast As Integer = SettingsReader.GetValue(7636)
        ' Layout runs before each pass, so the visibility checks see the current arrangement.
        Call ArrangeControls()
        For i = SettingsReader.GetValue(7640) To firstLast Step SettingsReader.GetValue(7716)
            ' Rows are indexed as firstLast - i, so every name list needs at least firstLast + 1
            ' entries, and each name must match a control on the form. A name with no match
            ' returns Nothing and the property access throws.
            If (i = firstLast) = CBool(SettingsReader.GetValue(7644)) And Me.Controls(_labelNamesA(firstLast - i)).Visible And Me.Controls(_labelNamesA(firstLast - i)).Text = "" And Me.Controls(_remoteFiles(firstLast - i)).Text = "" Then
                Me.Controls(_labelNamesA(firstLast - i)).Visible = CBool(SettingsReader.GetValue(7664))
                Me.Controls(_remoteFiles(firstLast - i)).Visible = CBool(SettingsReader.GetValue(7668))
                Me.Controls(_labelNamesA(firstLast - i)).Text = ""
                Me.Controls(_remoteFiles(firstLast - i)).Text = ""
                Me.Controls(_ignoredNames(firstLast - i)).Visible = CBool(SettingsReader.GetValue(7672))
                Me.Controls(_pendingUploads(firstLast - i)).Visible = CBool(SettingsReader.GetValue(7676))
                Me.Controls(_ignoredNames(firstLast - i)).Text = ""
                Me.Controls(_pendingUploads(firstLast - i)).Text = ""
            ElseIf i = firstLast Or Me.Controls(_labelNamesA(firstLast - i)).Visible = CBool(SettingsReader.GetValue(7680)) And Me.Controls(_labelNamesA(firstLast - i)).Text <> "" Or Me.Controls(_remoteFiles(firstLast - i)).Text <> "" Then
                Me.Controls(_labelNamesA(firstLast - i)).Visible = CBool(SettingsReader.GetValue(7700))
                Me.Controls(_remoteFiles(firstLast - i)).Visible = CBool(SettingsReader.GetValue(7704))
                Me.Controls(_ignoredNames(firstLast - i)).Visible = CBool(SettingsReader.GetValue(7708))
                Me.Controls(_pendingUploads(firstLast - i)).Visible = CBool(SettingsReader.GetValue(7712))
            End If
        Next
        ' The second group of rows follows the same rules as the first, using its own four name
        ' lists and secondLast.
        Call ArrangeControls()
        For i = SettingsReader.GetValue(7720) To secondLast Step SettingsReader.GetValue(7796)
            If (i = secondLast) = CBool(SettingsReader.GetValue(7724)) And Me.Controls(_labelNamesC(secondLast - i)).Visible And Me.Controls(_labelNamesC(secondLast - i)).Text = "" And Me.Controls(_errorLog(secondLast - i)).Text = "" Then
                Me.Controls(_labelNamesC(secondLast - i)).Visible = CBool(SettingsReader.GetValue(7744))
                Me.Controls(_errorLog(secondLast - i)).Visible = CBool(SettingsReader.GetValue(7748))
                Me.Controls(_labelNamesC(secondLast - i)).Text = ""
                Me.Controls(_errorLog(secondLast - i)).Text = ""
                Me.Controls(_labelNamesD(secondLast - i)).Visible = CBool(SettingsReader.GetValue(7752))
                Me.Controls(_transferHistory(secondLast - i)).Visible = CBool(SettingsReader.GetValue(7756))
                Me.Controls(_labelNamesD(secondLast - i)).Text = ""
                Me.Controls(_transferHistory(secondLast - i)).Text = ""
            ElseIf i = secondLast Or Me.Controls(_labelNamesC(secondLast - i)).Visible = CBool(SettingsReader.GetValue(7760)) And Me.Controls(_labelNamesC(secondLast - i)).Text <> "" Or Me.Controls(_errorLog(secondLast - i)).Text <> "" Then
                Me.Controls(_labelNamesC(secondLast - i)).Visible = CBool(SettingsReader.GetValue(7780))
                Me.Controls(_errorLog(secondLast - i)).Visible = CBool(SettingsReader.GetValue(7784))
                Me.Controls(_labelNamesD(secondLast - i)).Visible = CBool(SettingsReader.GetValue(7788))
                Me.Controls(_transferHistory(secondLast - i)).Visible = CBool(SettingsReader.GetValue(7792))
            End If
        Next
    End Sub

    Public Function FindLastExtension() As String
        ' SaveSetting matches on _encryptedConfig, so it finds the right line only after this
        ' method has run for the current filter text.
        _encryptedConfig = _filterBox.Text
        _lastExtension = ""
        Dim line As String
        ' This lookup is outside the Try, so its exceptions reach the caller instead of the log
        ' list.
        Dim storedValue = ReadStoredValue(_keyName, StringResolver.GetString(6536))
        Try
            ' A stored value skips the file scan, and _lastExtension stays empty.
            If storedValue <> "" Then Return storedValue
            For Each line In File.ReadLines(_filePath)
                With line
                    ' No Exit For here, so the last matching line in the file wins.
                    If .Contains(StringResolver.GetString(11780)) And .Contains(_encryptedConfig) And _encryptedConfig <> "" Then
                        ' Right returns the whole line when the line is shorter than the requested
                        ' length.
                        _lastExtension = LCase(Microsoft.VisualBasic.Right(line, SettingsReader.GetValue(7816)))
                    End If
                End With
            Next
        Catch ex As Exception
            _logList.Items.Add(String.Concat(StringResolver.GetString(11817), ex.Message))
        End Try
        Return _lastExtension
    End Function

    Public Sub SaveSetting(ByVal value As String)
        Dim lineIndex As Integer : lineIndex = SettingsReader.GetValue(7820)
        Dim line As String : line = ""
        Try
            ' If either box is unchecked, nothing is written or logged and _isSaveFailed keeps its
            ' old value.
            If enableFtps.Checked = True And trustCertificate.Checked = True Then

                If value.Length = SettingsReader.GetValue(7824) And value.Contains(StringResolver.GetString(11999)) Then

                    For Each line In File.ReadLines(_filePath)
                        With line
                            ' lineIndex stops at the first matching line. With no match, or with
                            ' an empty _encryptedConfig, it runs past the last line and the append
                            ' branch is taken.
                            If .Contains(StringResolver.GetString(11780)) And .Contains(_encryptedConfig) And _encryptedConfig <> "" Then Exit For
                            lineIndex = lineIndex + SettingsReader.GetValue(7836)
                        End With
                    Next
                    Dim newval As String = String.Concat(StringResolver.GetString(12002), _filterBox.Text, StringResolver.GetString(12041), value)
                    ' The file is read a second time here, so the line position assumes the file
                    ' did not change between the two reads.
                    Dim lines As String() = File.ReadAllLines(_filePath)
                    If lineIndex < lines.Length Then
                        lines(lineIndex) = newval
                        File.WriteAllLines(_filePath, lines)
                    Else
                        Dim objWriter As StreamWriter : objWriter = File.AppendText(_filePath)
                        objWriter.WriteLine(newval)
                        objWriter.Close()
                    End If


                Else
                    _logList.Items.Add(StringResolver.GetString(12046))
                    _isSaveFailed = CBool(SettingsReader.GetValue(7840))
                End If
            End If
        Catch ex As Exception
            _logList.Items.Add(String.Concat(StringResolver.GetString(12292), ex.Message))
            _isSaveFailed = CBool(SettingsReader.GetValue(7844))
        End Try
    End Sub

#End Region

End Class
