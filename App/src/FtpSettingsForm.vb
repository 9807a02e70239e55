' Validates the form's FTP settings and, when allowed, writes them to a configuration file with
' one setting per line, named after the config name and type, then updates the config list and the
' on-screen log. The handler first copies control values into fields and reads flags and
' thresholds from SettingsReader. It then runs three checks (timeout, wait time, and an existing
' file in _folderPath), and each check may overwrite _isSaveFailed, the one flag that decides
' whether the file is written. The fixed text of each written line comes from StringResolver, and
' every count, index and flag comes from SettingsReader. Slot values are read through Me.Controls
' by name, so each name in the form's name lists must match a control on the form.
Imports System.IO

Partial Public Class FtpSettingsForm
    Inherits Form

    Public Sub SaveAndRunScript(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The current config path is captured before any state changes. It is later both the
        ' source of the copy and previousPath, the candidate for deletion after the new file is
        ' written.
        Dim configFilename As String = _keyName
        Dim savedRetryCount As Integer = _retryCount

        ' Runs before any control text below is read.
        createControls()
        _portNumber = SettingsReader.GetInt32(7016)
        _logList.Items.Clear()
        ' The log button's visibility is set for the duration of the run and set again from
        ' another setting at the very end of the handler.
        Me.buttonShowLog.Visible = SettingsReader.GetInt32(7020) <> 0
        Me.Cursor = Cursors.WaitCursor
        _execPathText = execPath.Text
        _scriptsNameText = scriptsName.Text
        _encryptedConfig = _filterBox.Text
        ' This flag starts from a setting, and each validation step below may overwrite it.
        ' Whatever value it holds after the duplicate-file scan decides whether the file is
        ' written.
        _isSaveFailed = SettingsReader.GetInt32(7024) <> 0
        _verifyChecksum = SettingsReader.GetInt32(7028) <> 0
        ' Lowercases the control's own text, so every later read of it sees the lowercase form.
        fingerprintString.Text = fingerprintString.Text.ToLower
        enableOptionConfig()
        checkDiskType()

        ' Compares the numeric-ness of the timeout, as 1 or 0, with a setting. When they are
        ' equal, a message is logged and the gate flag is reset.
        If If(IsNumeric(timeout.Text), 1, 0) = SettingsReader.GetInt32(7032) Then
            _logList.Items.Add(StringResolver.Resolve(8424))
            _isSaveFailed = SettingsReader.GetInt32(7036) <> 0
        ElseIf IsNumeric(timeout.Text) AndAlso ((CDbl(timeout.Text) < SettingsReader.GetDouble(7040)) Or timeout.Text.Contains(StringResolver.Resolve(5966)) Or timeout.Text.Contains(StringResolver.Resolve(5963))) Then
            _logList.Items.Add(StringResolver.Resolve(8424))
            _isSaveFailed = SettingsReader.GetInt32(7048) <> 0
        End If

        ' Same two-stage check as for the timeout, applied to the wait time with its own threshold
        ' and messages.
        If If(IsNumeric(waitTime.Text), 1, 0) = SettingsReader.GetInt32(7052) Then
            _logList.Items.Add(StringResolver.Resolve(8606))
            _isSaveFailed = SettingsReader.GetInt32(7056) <> 0
        ElseIf IsNumeric(waitTime.Text) Then
            If (CDbl(waitTime.Text) < SettingsReader.GetDouble(7060)) Or waitTime.Text.Contains(StringResolver.Resolve(5966)) Or waitTime.Text.Contains(StringResolver.Resolve(5963)) Then
                _logList.Items.Add(StringResolver.Resolve(8774))
                _isSaveFailed = SettingsReader.GetInt32(7068) <> 0
            End If
        End If

        Dim lastCommandIndex As Integer, lastFingerIndex As Integer
        Dim fileInFolder As String
        ' Directory.GetFiles returns full paths, so these Contains tests can match text anywhere
        ' in the path, including folder names. The call sits outside the Try, so an exception from
        ' it (for example, a missing folder) propagates to the caller.
        For Each fileInFolder In Directory.GetFiles(_folderPath)
            ' And evaluates every condition for each file. Only the third test lowercases both
            ' sides: with ConfigName "Shop" and configType "Daily", it looks for Resolve(6197) +
            ' "shop" + Resolve(8926) + "daily". The first hit logs a message, resets the gate flag
            ' and stops the scan.
            If fileInFolder.Contains(StringResolver.Resolve(6147)) And _
               If(fileInFolder.Contains(StringResolver.Resolve(8901)), 1, 0) = SettingsReader.GetInt32(7076) And _
               fileInFolder.ToLower.Contains(String.Concat(StringResolver.Resolve(6197), ConfigName.Text.ToLower, StringResolver.Resolve(8926), configType.Text.ToLower)) And _
               If(comboBoxAziende.Text.ToLower.Contains(configType.Text.ToLower) And _
                  comboBoxAziende.Text.ToLower.Contains(String.Concat(ConfigName.Text.ToLower, StringResolver.Resolve(8926), configType.Text.ToLower)), 1, 0) = SettingsReader.GetInt32(7080) Then
                _logList.Items.Add(StringResolver.Resolve(8929))
                _isSaveFailed = SettingsReader.GetInt32(7084) <> 0
                Exit For
            End If
        Next
        ' The same fingerprint-type test decides, later on, whether an extra line is written from
        ' the _filePath scan.
        If fingerprintTypeCombo.Text = StringResolver.Resolve(6890) Then
            deleteErrorLog()
        End If
        Dim keyLine As String
        Dim configFile As StreamWriter = Nothing
        If _isSaveFailed Then
            Try

                ' Runs inside the Try, so a failure here is reported through the Catch and nothing
                ' is written.
                DeleteMatchingFiles()

                Dim isNewConfig As Boolean
                Dim previousPath As String
                Dim configTypeLower As String

                ' Default for isNewConfig. The branches below override it when the file is copied
                ' to a new name or the path was empty. At the end of the method, the value decides
                ' whether keyLine is added to the combo box.
                isNewConfig = SettingsReader.GetInt32(7104) <> 0
                previousPath = configFilename
                configTypeLower = LCase(configType.Text)
                ' keyLine keeps ConfigName's original case but lowercases the type. The target
                ' path is _folderPath + keyLine + the extension, so the folder path must already
                ' end with a separator.
                keyLine = String.Concat(StringResolver.Resolve(6197), ConfigName.Text, StringResolver.Resolve(8926), configTypeLower)
                ' When an existing path differs from the target, the old file is copied to the
                ' target name first and then overwritten by the writer below.
                If configFilename <> String.Concat(_folderPath, keyLine, StringResolver.Resolve(6147)) And configFilename <> "" Then
                    FileCopy(configFilename, String.Concat(_folderPath, keyLine, StringResolver.Resolve(6147)))
                    configFilename = String.Concat(_folderPath, keyLine, StringResolver.Resolve(6147))
                    isNewConfig = SettingsReader.GetInt32(7124) <> 0
                ElseIf configFilename Is String.Empty Then
                    configFilename = String.Concat(_folderPath, keyLine, StringResolver.Resolve(6147))
                    isNewConfig = SettingsReader.GetInt32(7128) <> 0
                Else
                    configFilename = String.Concat(_folderPath, keyLine, StringResolver.Resolve(6147))
                End If

                ' StreamWriter(path) creates the file or overwrites it. The writer is closed at the
                ' end of this Try body, or in the Catch when a later line throws.
                configFile = New StreamWriter(configFilename)
                configFile.WriteLine(StringResolver.Resolve(9020))
                ' Each field line is a resolved prefix, the control's raw text and the common
                ' suffix Resolve(9080). The text is not escaped, so a value containing a line
                ' break spans several lines of the file.
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9031), _filterBox.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9085), execPath.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9134), scriptsName.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9183), userNameFileProperties.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9232), passwordFileProperties.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9281), excName.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9330), serviceId.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9379), IpString2.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9428), sqlUsername.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9477), sqlDatabase.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9526), sqlPassword.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9575), sqlInstance.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9624), ConfigName.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9673), storeCode.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9722), terminalCode.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(9771), companyCode.Text, StringResolver.Resolve(9080)))
                ' Each check box writes exactly one of two fixed lines, so these four lines always
                ' appear in this order.
                If removeimport.Checked Then
                    configFile.WriteLine(StringResolver.Resolve(9820))
                Else
                    configFile.WriteLine(StringResolver.Resolve(9875))
                End If

                If removeExport.Checked Then
                    configFile.WriteLine(StringResolver.Resolve(9930))
                Else
                    configFile.WriteLine(StringResolver.Resolve(9985))
                End If

                If enableImport.Checked Then
                    configFile.WriteLine(StringResolver.Resolve(10040))
                Else
                    configFile.WriteLine(StringResolver.Resolve(10095))
                End If

                If enableExport.Checked Then
                    configFile.WriteLine(StringResolver.Resolve(10150))
                Else
                    configFile.WriteLine(StringResolver.Resolve(10205))
                End If

                configFile.WriteLine(String.Concat(StringResolver.Resolve(10260), sharedFolder.Text, StringResolver.Resolve(9080)))
                If enableFtps.Checked Then
                    configFile.WriteLine(StringResolver.Resolve(10305))
                Else
                    configFile.WriteLine(StringResolver.Resolve(10360))
                End If

                ' CDbl throws on non-numeric text. The outer Catch then closes the writer, leaving
                ' the lines written so far in the file. The value is scaled by a factor from
                ' settings, and CStr formats it in the current culture, so 1.5 becomes "1,5" under
                ' a comma-decimal culture.
                configFile.WriteLine(String.Concat(StringResolver.Resolve(10415), CStr(CDbl(timeout.Text) * SettingsReader.GetDouble(7132)), StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(10464), CStr(CDbl(waitTime.Text) * SettingsReader.GetDouble(7140)), StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(10513), SplitUploadFiles.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(10562), Combo_retryReportSubIndex.Text, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(10611), Combo_retryExecScript.Text, StringResolver.Resolve(9080)))

                Dim key As String
                ' File.ReadLines reads lazily, and Exit For stops at the first line that equals
                ' either key exactly, so at most one extra line is written from this scan.
                For Each key In File.ReadLines(_filePath)
                    Select Case key
                        Case StringResolver.Resolve(6905)
                            If fingerprintTypeCombo.Text = StringResolver.Resolve(6890) Then
                                configFile.WriteLine(StringResolver.Resolve(10660))
                            End If
                            Exit For
                        Case StringResolver.Resolve(6950)
                            configFile.WriteLine(StringResolver.Resolve(10715))
                            Exit For
                    End Select
                Next key

                Dim lastSlot As Integer = _retryCount
                Dim i As Integer
                ' VB evaluates the start, end and step once, when the loop is entered, so the
                ' upper bound is _retryCount as it was at that moment.
                For i = SettingsReader.GetInt32(7172) To lastSlot Step SettingsReader.GetInt32(7368)
                    refreshControlNames()
                    ' The string indexer of Me.Controls returns Nothing for an unknown name. .Text
                    ' would then throw, and the Catch would end the save. Index i minus the offset
                    ' must fall inside the name lists refreshed by refreshControlNames.
                    If Me.Controls(_labelNamesA(i - SettingsReader.GetInt32(7176))).Text <> "" Or Me.Controls(_remoteFiles(i - SettingsReader.GetInt32(7188))).Text <> "" Then
                        ' Each line is built in an array whose size and slot positions come from
                        ' settings. String.Concat treats unfilled (Nothing) slots as empty, so
                        ' they add no text.
                        Dim line7 As String() = New String(SettingsReader.GetInt32(7200) - 1) {}
                        line7(SettingsReader.GetInt32(7204)) = StringResolver.Resolve(8238)
                        line7(SettingsReader.GetInt32(7208)) = CStr(i)
                        line7(SettingsReader.GetInt32(7212)) = StringResolver.Resolve(10770)
                        line7(SettingsReader.GetInt32(7216)) = Me.Controls(_labelNamesA(i - SettingsReader.GetInt32(7220))).Text
                        line7(SettingsReader.GetInt32(7224)) = StringResolver.Resolve(9080)
                        configFile.WriteLine(String.Concat(line7))
                        ' The remote-file line is written only for one configuration type. The
                        ' label line above is written for every type.
                        If configType.Text.ToLower = StringResolver.Resolve(10799) Then
                            Dim line8 As String() = New String(SettingsReader.GetInt32(7236) - 1) {}
                            line8(SettingsReader.GetInt32(7240)) = StringResolver.Resolve(8257)
                            line8(SettingsReader.GetInt32(7244)) = CStr(i)
                            line8(SettingsReader.GetInt32(7248)) = StringResolver.Resolve(10804)
                            line8(SettingsReader.GetInt32(7252)) = Me.Controls(_remoteFiles(i - SettingsReader.GetInt32(7256))).Text
                            line8(SettingsReader.GetInt32(7260)) = StringResolver.Resolve(9080)
                            configFile.WriteLine(String.Concat(line8))
                        End If
                        ' Records the last slot that had content. The value stays 0 when no slot
                        ' had content, and it is written as a summary line after both loops.
                        lastFingerIndex = i
                    End If
                    If Me.Controls(_ignoredNames(i - SettingsReader.GetInt32(7264))).Text <> "" Or Me.Controls(_ignoredNames(i - SettingsReader.GetInt32(7276))).Text <> "" Then
                        Dim line9 As String() = New String(SettingsReader.GetInt32(7288) - 1) {}
                        line9(SettingsReader.GetInt32(7292)) = StringResolver.Resolve(8274)
                        line9(SettingsReader.GetInt32(7296)) = CStr(i)
                        line9(SettingsReader.GetInt32(7300)) = StringResolver.Resolve(10835)
                        line9(SettingsReader.GetInt32(7304)) = Me.Controls(_ignoredNames(i - SettingsReader.GetInt32(7308))).Text
                        line9(SettingsReader.GetInt32(7312)) = StringResolver.Resolve(9080)
                        configFile.WriteLine(String.Concat(line9))
                    End If
                    If Me.Controls(_pendingUploads(i - SettingsReader.GetInt32(7316))).Text <> "" Or Me.Controls(_pendingUploads(i - SettingsReader.GetInt32(7328))).Text <> "" Then
                        Dim line10 As String() = New String(SettingsReader.GetInt32(7340) - 1) {}
                        line10(SettingsReader.GetInt32(7344)) = StringResolver.Resolve(8301)
                        line10(SettingsReader.GetInt32(7348)) = CStr(i)
                        line10(SettingsReader.GetInt32(7352)) = StringResolver.Resolve(10856)
                        line10(SettingsReader.GetInt32(7356)) = Me.Controls(_pendingUploads(i - SettingsReader.GetInt32(7360))).Text
                        line10(SettingsReader.GetInt32(7364)) = StringResolver.Resolve(9080)
                        configFile.WriteLine(String.Concat(line10))
                    End If
                Next i

                ' Second table of slots, bounded by _timeoutSeconds at loop entry. The loop
                ' advances by a setting-derived step at the bottom rather than by For/Next.
                Dim lastRow As Integer = _timeoutSeconds
                Dim index4 As Integer = SettingsReader.GetInt32(7372)
                Do While (index4 <= lastRow)
                    ' Names are appended to the four lists on every pass and never removed here.
                    ' The lookups below rely on each list's position index4 minus the offset
                    ' holding the name just added.
                    _labelNamesC.Add(String.Concat(StringResolver.Resolve(10891), CStr(index4)))
                    _errorLog.Add(String.Concat(StringResolver.Resolve(10908), CStr(index4)))
                    _labelNamesD.Add(String.Concat(StringResolver.Resolve(10931), CStr(index4)))
                    _transferHistory.Add(String.Concat(StringResolver.Resolve(10956), CStr(index4)))
                    If Me.Controls(_labelNamesC(index4 - SettingsReader.GetInt32(7376))).Text <> "" Or Me.Controls(_errorLog(index4 - SettingsReader.GetInt32(7388))).Text <> "" Then
                        Dim line11 As String() = New String(SettingsReader.GetInt32(7400) - 1) {}
                        line11(SettingsReader.GetInt32(7404)) = StringResolver.Resolve(8314)
                        line11(SettingsReader.GetInt32(7408)) = CStr(index4)
                        line11(SettingsReader.GetInt32(7412)) = StringResolver.Resolve(10770)
                        line11(SettingsReader.GetInt32(7416)) = Me.Controls(_labelNamesC(index4 - SettingsReader.GetInt32(7420))).Text
                        line11(SettingsReader.GetInt32(7424)) = StringResolver.Resolve(9080)
                        configFile.WriteLine(String.Concat(line11))
                        Dim line12 As String() = New String(SettingsReader.GetInt32(7428) - 1) {}
                        line12(SettingsReader.GetInt32(7432)) = StringResolver.Resolve(8333)
                        line12(SettingsReader.GetInt32(7436)) = CStr(index4)
                        line12(SettingsReader.GetInt32(7440)) = StringResolver.Resolve(10967)
                        line12(SettingsReader.GetInt32(7444)) = Me.Controls(_errorLog(index4 - SettingsReader.GetInt32(7448))).Text
                        line12(SettingsReader.GetInt32(7452)) = StringResolver.Resolve(9080)
                        configFile.WriteLine(String.Concat(line12))
                        ' Tracks the last row that wrote a label/error pair, 0 if none. It is
                        ' written as the second summary line.
                        lastCommandIndex = index4
                    End If
                    If Me.Controls(_labelNamesD(index4 - SettingsReader.GetInt32(7456))).Text <> "" Or Me.Controls(_labelNamesD(index4 - SettingsReader.GetInt32(7468))).Text <> "" Then
                        Dim line13 As String() = New String(SettingsReader.GetInt32(7480) - 1) {}
                        line13(SettingsReader.GetInt32(7484)) = StringResolver.Resolve(8358)
                        line13(SettingsReader.GetInt32(7488)) = CStr(index4)
                        line13(SettingsReader.GetInt32(7492)) = StringResolver.Resolve(10835)
                        line13(SettingsReader.GetInt32(7496)) = Me.Controls(_labelNamesD(index4 - SettingsReader.GetInt32(7500))).Text
                        line13(SettingsReader.GetInt32(7504)) = StringResolver.Resolve(9080)
                        configFile.WriteLine(String.Concat(line13))
                    End If
                    If Me.Controls(_transferHistory(index4 - SettingsReader.GetInt32(7508))).Text <> "" Or Me.Controls(_transferHistory(index4 - SettingsReader.GetInt32(7520))).Text <> "" Then
                        Dim line14 As String() = New String(SettingsReader.GetInt32(7532) - 1) {}
                        line14(SettingsReader.GetInt32(7536)) = StringResolver.Resolve(8385)
                        line14(SettingsReader.GetInt32(7540)) = CStr(index4)
                        line14(SettingsReader.GetInt32(7544)) = StringResolver.Resolve(10856)
                        line14(SettingsReader.GetInt32(7548)) = Me.Controls(_transferHistory(index4 - SettingsReader.GetInt32(7552))).Text
                        line14(SettingsReader.GetInt32(7556)) = StringResolver.Resolve(9080)
                        configFile.WriteLine(String.Concat(line14))
                    End If
                    index4 = (index4 + SettingsReader.GetInt32(7560))
                Loop


                configFile.WriteLine(String.Concat(StringResolver.Resolve(10990), CStr(lastFingerIndex), StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(11039), CStr(lastCommandIndex), StringResolver.Resolve(9080)))
                ' A failure reading the system value only shows a message box. That one line is
                ' skipped and the rest of the file is still written.
                Try
                    Dim infoReader As New SystemInfoReader
                    Dim systemValue As String = infoReader.ReadValue()
                    configFile.WriteLine(String.Concat(StringResolver.Resolve(11088), systemValue, StringResolver.Resolve(9080)))
                Catch ex As Exception
                    MsgBox(String.Concat(StringResolver.Resolve(6040), ex.Message), CType(SettingsReader.GetInt32(7564), MsgBoxStyle), DialogTitles.Value)
                End Try
                configFile.WriteLine(String.Concat(StringResolver.Resolve(11137), _installationCode, StringResolver.Resolve(9080)))
                configFile.WriteLine(String.Concat(StringResolver.Resolve(11186), configType.Text.ToLower, StringResolver.Resolve(9080)))
                ' Runs while the writer is still open. Buffered lines reach the disk only at Close
                ' on the following line.
                If _sessionProfileName = StringResolver.Resolve(11229) Then
                    sendLog()
                Else
                    typeFalse()
                End If
                configFile.Close()
                ' The old file is removed only when previousPath passes the setting-based null
                ' test, contains one of three resolved markers, and still exists. The selected
                ' combo item is removed together with it.
                If If(IsNothing(previousPath), 1, 0) = SettingsReader.GetInt32(7576) Then
                    If If(previousPath.Contains(StringResolver.Resolve(11240)) Or previousPath.Contains(StringResolver.Resolve(10799)) Or previousPath.Contains(StringResolver.Resolve(11251)), 1, 0) = SettingsReader.GetInt32(7580) And File.Exists(previousPath) Then
                        comboBoxAziende.Items.Remove(comboBoxAziende.SelectedItem)
                        Try
                            File.Delete(previousPath)
                        Catch deleteError As Exception
                            ' A failed delete is logged and does not undo the new file that was
                            ' already written.
                            _logList.Items.Add(String.Concat(StringResolver.Resolve(11262), deleteError.Message))
                        End Try
                    End If
                End If
                _deleteAfterTransfer = SettingsReader.GetInt32(7584) <> 0
                ' FindString does a case-insensitive prefix search and returns -1 when no item
                ' starts with keyLine. An existing item "Shop_daily_old" therefore blocks adding
                ' "Shop_daily".
                If (If(isNewConfig, 1, 0) = SettingsReader.GetInt32(7588)) And comboBoxAziende.FindString(keyLine) = -1 Then
                    comboBoxAziende.Items.Add(keyLine)
                    comboBoxAziende.Text = keyLine
                End If
            Catch ex As Exception
                ' Releases the file handle so the partly written file is not left locked. The
                ' error is reported in the log list.
                If configFile IsNot Nothing Then configFile.Close()
                _logList.Items.Add(String.Concat(StringResolver.Resolve(11410), ex.Message))
                _logList.Items.Add(StringResolver.Resolve(11519))
                ' Set only on failure. On success the field keeps its earlier value, and the
                ' comparison below decides whether the closing message block is shown.
                _preserveTimestamps = SettingsReader.GetInt32(7600) <> 0
            End Try
            If If(_preserveTimestamps, 1, 0) = SettingsReader.GetInt32(7604) Then
                _logList.Items.Add("")
                _logList.Items.Add(StringResolver.Resolve(11634))
                _logList.Items.Add("")
            End If

        Else
            _logList.Items.Add("")
            ' Shown when the gate flag blocked the save. No file is touched in this case.
            _logList.Items.Add(StringResolver.Resolve(11687))
            _logList.Items.Add("")
        End If
        ' Restored on both the save and the no-save paths. Exceptions inside the Try are caught,
        ' so they also reach this line.
        Me.Cursor = Cursors.Default
        Me.buttonShowLog.Visible = SettingsReader.GetInt32(7608) <> 0
    End Sub


End Class
