<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FtpSettingsForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (components Is Nothing) = False Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private labelConfigName As System.Windows.Forms.Label
    Private ConfigName As System.Windows.Forms.TextBox
    Private labelConfigType As System.Windows.Forms.Label
    Private configType As System.Windows.Forms.ComboBox
    Private labelComboBoxAziende As System.Windows.Forms.Label
    Private comboBoxAziende As System.Windows.Forms.ComboBox
    Private labelExecPath As System.Windows.Forms.Label
    Private execPath As System.Windows.Forms.TextBox
    Private labelScriptsName As System.Windows.Forms.Label
    Private scriptsName As System.Windows.Forms.TextBox
    Private labelFilterBox As System.Windows.Forms.Label
    Private labelUserNameFileProperties As System.Windows.Forms.Label
    Private userNameFileProperties As System.Windows.Forms.TextBox
    Private labelPasswordFileProperties As System.Windows.Forms.Label
    Private passwordFileProperties As System.Windows.Forms.TextBox
    Private labelExcName As System.Windows.Forms.Label
    Private excName As System.Windows.Forms.TextBox
    Private labelServiceId As System.Windows.Forms.Label
    Private serviceId As System.Windows.Forms.TextBox
    Private labelIpString2 As System.Windows.Forms.Label
    Private IpString2 As System.Windows.Forms.TextBox
    Private labelSharedFolder As System.Windows.Forms.Label
    Private sharedFolder As System.Windows.Forms.TextBox
    Private labelFingerprintString As System.Windows.Forms.Label
    Private fingerprintString As System.Windows.Forms.TextBox
    Private labelFingerprintTypeCombo As System.Windows.Forms.Label
    Private fingerprintTypeCombo As System.Windows.Forms.ComboBox
    Private labelSqlUsername As System.Windows.Forms.Label
    Private sqlUsername As System.Windows.Forms.TextBox
    Private labelSqlDatabase As System.Windows.Forms.Label
    Private sqlDatabase As System.Windows.Forms.TextBox
    Private labelSqlPassword As System.Windows.Forms.Label
    Private sqlPassword As System.Windows.Forms.TextBox
    Private labelSqlInstance As System.Windows.Forms.Label
    Private sqlInstance As System.Windows.Forms.TextBox
    Private labelStoreCode As System.Windows.Forms.Label
    Private storeCode As System.Windows.Forms.TextBox
    Private labelTerminalCode As System.Windows.Forms.Label
    Private terminalCode As System.Windows.Forms.TextBox
    Private labelCompanyCode As System.Windows.Forms.Label
    Private companyCode As System.Windows.Forms.TextBox
    Private labelTimeout As System.Windows.Forms.Label
    Private timeout As System.Windows.Forms.TextBox
    Private labelWaitTime As System.Windows.Forms.Label
    Private waitTime As System.Windows.Forms.TextBox
    Private labelSplitUploadFiles As System.Windows.Forms.Label
    Private SplitUploadFiles As System.Windows.Forms.TextBox
    Private labelCombo_retryReportSubIndex As System.Windows.Forms.Label
    Private Combo_retryReportSubIndex As System.Windows.Forms.ComboBox
    Private labelCombo_retryExecScript As System.Windows.Forms.Label
    Private Combo_retryExecScript As System.Windows.Forms.ComboBox
    Private removeimport As System.Windows.Forms.CheckBox
    Private removeExport As System.Windows.Forms.CheckBox
    Private enableImport As System.Windows.Forms.CheckBox
    Private enableExport As System.Windows.Forms.CheckBox
    Private buttonSave As System.Windows.Forms.Button
    Private buttonShowLog As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.labelConfigName = New System.Windows.Forms.Label()
        Me.ConfigName = New System.Windows.Forms.TextBox()
        Me.labelConfigType = New System.Windows.Forms.Label()
        Me.configType = New System.Windows.Forms.ComboBox()
        Me.labelComboBoxAziende = New System.Windows.Forms.Label()
        Me.comboBoxAziende = New System.Windows.Forms.ComboBox()
        Me.labelExecPath = New System.Windows.Forms.Label()
        Me.execPath = New System.Windows.Forms.TextBox()
        Me.labelScriptsName = New System.Windows.Forms.Label()
        Me.scriptsName = New System.Windows.Forms.TextBox()
        Me.labelFilterBox = New System.Windows.Forms.Label()
        Me._filterBox = New System.Windows.Forms.TextBox()
        Me.labelUserNameFileProperties = New System.Windows.Forms.Label()
        Me.userNameFileProperties = New System.Windows.Forms.TextBox()
        Me.labelPasswordFileProperties = New System.Windows.Forms.Label()
        Me.passwordFileProperties = New System.Windows.Forms.TextBox()
        Me.labelExcName = New System.Windows.Forms.Label()
        Me.excName = New System.Windows.Forms.TextBox()
        Me.labelServiceId = New System.Windows.Forms.Label()
        Me.serviceId = New System.Windows.Forms.TextBox()
        Me.labelIpString2 = New System.Windows.Forms.Label()
        Me.IpString2 = New System.Windows.Forms.TextBox()
        Me.labelSharedFolder = New System.Windows.Forms.Label()
        Me.sharedFolder = New System.Windows.Forms.TextBox()
        Me.labelFingerprintString = New System.Windows.Forms.Label()
        Me.fingerprintString = New System.Windows.Forms.TextBox()
        Me.labelFingerprintTypeCombo = New System.Windows.Forms.Label()
        Me.fingerprintTypeCombo = New System.Windows.Forms.ComboBox()
        Me.labelSqlUsername = New System.Windows.Forms.Label()
        Me.sqlUsername = New System.Windows.Forms.TextBox()
        Me.labelSqlDatabase = New System.Windows.Forms.Label()
        Me.sqlDatabase = New System.Windows.Forms.TextBox()
        Me.labelSqlPassword = New System.Windows.Forms.Label()
        Me.sqlPassword = New System.Windows.Forms.TextBox()
        Me.labelSqlInstance = New System.Windows.Forms.Label()
        Me.sqlInstance = New System.Windows.Forms.TextBox()
        Me.labelStoreCode = New System.Windows.Forms.Label()
        Me.storeCode = New System.Windows.Forms.TextBox()
        Me.labelTerminalCode = New System.Windows.Forms.Label()
        Me.terminalCode = New System.Windows.Forms.TextBox()
        Me.labelCompanyCode = New System.Windows.Forms.Label()
        Me.companyCode = New System.Windows.Forms.TextBox()
        Me.labelTimeout = New System.Windows.Forms.Label()
        Me.timeout = New System.Windows.Forms.TextBox()
        Me.labelWaitTime = New System.Windows.Forms.Label()
        Me.waitTime = New System.Windows.Forms.TextBox()
        Me.labelSplitUploadFiles = New System.Windows.Forms.Label()
        Me.SplitUploadFiles = New System.Windows.Forms.TextBox()
        Me.labelCombo_retryReportSubIndex = New System.Windows.Forms.Label()
        Me.Combo_retryReportSubIndex = New System.Windows.Forms.ComboBox()
        Me.labelCombo_retryExecScript = New System.Windows.Forms.Label()
        Me.Combo_retryExecScript = New System.Windows.Forms.ComboBox()
        Me.removeimport = New System.Windows.Forms.CheckBox()
        Me.removeExport = New System.Windows.Forms.CheckBox()
        Me.enableImport = New System.Windows.Forms.CheckBox()
        Me.enableExport = New System.Windows.Forms.CheckBox()
        Me.enableFtps = New System.Windows.Forms.CheckBox()
        Me.trustCertificate = New System.Windows.Forms.CheckBox()
        Me._logList = New System.Windows.Forms.ListBox()
        Me.buttonSave = New System.Windows.Forms.Button()
        Me.buttonShowLog = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'labelConfigName
        '
        Me.labelConfigName.Location = New System.Drawing.Point(12, 18)
        Me.labelConfigName.Name = "labelConfigName"
        Me.labelConfigName.Size = New System.Drawing.Size(150, 20)
        Me.labelConfigName.Text = "Nome configurazione"
        '
        'ConfigName
        '
        Me.ConfigName.Location = New System.Drawing.Point(164, 15)
        Me.ConfigName.Name = "ConfigName"
        Me.ConfigName.Size = New System.Drawing.Size(240, 21)
        Me.ConfigName.TabIndex = 0
        '
        'labelConfigType
        '
        Me.labelConfigType.Location = New System.Drawing.Point(12, 45)
        Me.labelConfigType.Name = "labelConfigType"
        Me.labelConfigType.Size = New System.Drawing.Size(150, 20)
        Me.labelConfigType.Text = "Tipo configurazione"
        '
        'configType
        '
        Me.configType.Location = New System.Drawing.Point(164, 42)
        Me.configType.Name = "configType"
        Me.configType.Size = New System.Drawing.Size(240, 21)
        Me.configType.TabIndex = 1
        '
        'labelComboBoxAziende
        '
        Me.labelComboBoxAziende.Location = New System.Drawing.Point(12, 72)
        Me.labelComboBoxAziende.Name = "labelComboBoxAziende"
        Me.labelComboBoxAziende.Size = New System.Drawing.Size(150, 20)
        Me.labelComboBoxAziende.Text = "Aziende configurate"
        '
        'comboBoxAziende
        '
        Me.comboBoxAziende.Location = New System.Drawing.Point(164, 69)
        Me.comboBoxAziende.Name = "comboBoxAziende"
        Me.comboBoxAziende.Size = New System.Drawing.Size(240, 21)
        Me.comboBoxAziende.TabIndex = 2
        '
        'labelExecPath
        '
        Me.labelExecPath.Location = New System.Drawing.Point(12, 99)
        Me.labelExecPath.Name = "labelExecPath"
        Me.labelExecPath.Size = New System.Drawing.Size(150, 20)
        Me.labelExecPath.Text = "Percorso eseguibile"
        '
        'execPath
        '
        Me.execPath.Location = New System.Drawing.Point(164, 96)
        Me.execPath.Name = "execPath"
        Me.execPath.Size = New System.Drawing.Size(240, 21)
        Me.execPath.TabIndex = 3
        '
        'labelScriptsName
        '
        Me.labelScriptsName.Location = New System.Drawing.Point(12, 126)
        Me.labelScriptsName.Name = "labelScriptsName"
        Me.labelScriptsName.Size = New System.Drawing.Size(150, 20)
        Me.labelScriptsName.Text = "Nome script"
        '
        'scriptsName
        '
        Me.scriptsName.Location = New System.Drawing.Point(164, 123)
        Me.scriptsName.Name = "scriptsName"
        Me.scriptsName.Size = New System.Drawing.Size(240, 21)
        Me.scriptsName.TabIndex = 4
        '
        'labelFilterBox
        '
        Me.labelFilterBox.Location = New System.Drawing.Point(12, 153)
        Me.labelFilterBox.Name = "labelFilterBox"
        Me.labelFilterBox.Size = New System.Drawing.Size(150, 20)
        Me.labelFilterBox.Text = "Filtro"
        '
        '_filterBox
        '
        Me._filterBox.Location = New System.Drawing.Point(164, 150)
        Me._filterBox.Name = "_filterBox"
        Me._filterBox.Size = New System.Drawing.Size(240, 21)
        Me._filterBox.TabIndex = 5
        '
        'labelUserNameFileProperties
        '
        Me.labelUserNameFileProperties.Location = New System.Drawing.Point(12, 180)
        Me.labelUserNameFileProperties.Name = "labelUserNameFileProperties"
        Me.labelUserNameFileProperties.Size = New System.Drawing.Size(150, 20)
        Me.labelUserNameFileProperties.Text = "Utente"
        '
        'userNameFileProperties
        '
        Me.userNameFileProperties.Location = New System.Drawing.Point(164, 177)
        Me.userNameFileProperties.Name = "userNameFileProperties"
        Me.userNameFileProperties.Size = New System.Drawing.Size(240, 21)
        Me.userNameFileProperties.TabIndex = 6
        '
        'labelPasswordFileProperties
        '
        Me.labelPasswordFileProperties.Location = New System.Drawing.Point(12, 207)
        Me.labelPasswordFileProperties.Name = "labelPasswordFileProperties"
        Me.labelPasswordFileProperties.Size = New System.Drawing.Size(150, 20)
        Me.labelPasswordFileProperties.Text = "Password"
        '
        'passwordFileProperties
        '
        Me.passwordFileProperties.Location = New System.Drawing.Point(164, 204)
        Me.passwordFileProperties.Name = "passwordFileProperties"
        Me.passwordFileProperties.Size = New System.Drawing.Size(240, 21)
        Me.passwordFileProperties.TabIndex = 7
        '
        'labelExcName
        '
        Me.labelExcName.Location = New System.Drawing.Point(12, 234)
        Me.labelExcName.Name = "labelExcName"
        Me.labelExcName.Size = New System.Drawing.Size(150, 20)
        Me.labelExcName.Text = "Nome exc"
        '
        'excName
        '
        Me.excName.Location = New System.Drawing.Point(164, 231)
        Me.excName.Name = "excName"
        Me.excName.Size = New System.Drawing.Size(240, 21)
        Me.excName.TabIndex = 8
        '
        'labelServiceId
        '
        Me.labelServiceId.Location = New System.Drawing.Point(12, 261)
        Me.labelServiceId.Name = "labelServiceId"
        Me.labelServiceId.Size = New System.Drawing.Size(150, 20)
        Me.labelServiceId.Text = "ID servizio"
        '
        'serviceId
        '
        Me.serviceId.Location = New System.Drawing.Point(164, 258)
        Me.serviceId.Name = "serviceId"
        Me.serviceId.Size = New System.Drawing.Size(240, 21)
        Me.serviceId.TabIndex = 9
        '
        'labelIpString2
        '
        Me.labelIpString2.Location = New System.Drawing.Point(12, 288)
        Me.labelIpString2.Name = "labelIpString2"
        Me.labelIpString2.Size = New System.Drawing.Size(150, 20)
        Me.labelIpString2.Text = "Indirizzo IP"
        '
        'IpString2
        '
        Me.IpString2.Location = New System.Drawing.Point(164, 285)
        Me.IpString2.Name = "IpString2"
        Me.IpString2.Size = New System.Drawing.Size(240, 21)
        Me.IpString2.TabIndex = 10
        '
        'labelSharedFolder
        '
        Me.labelSharedFolder.Location = New System.Drawing.Point(12, 315)
        Me.labelSharedFolder.Name = "labelSharedFolder"
        Me.labelSharedFolder.Size = New System.Drawing.Size(150, 20)
        Me.labelSharedFolder.Text = "Cartella condivisa"
        '
        'sharedFolder
        '
        Me.sharedFolder.Location = New System.Drawing.Point(164, 312)
        Me.sharedFolder.Name = "sharedFolder"
        Me.sharedFolder.Size = New System.Drawing.Size(240, 21)
        Me.sharedFolder.TabIndex = 11
        '
        'labelFingerprintString
        '
        Me.labelFingerprintString.Location = New System.Drawing.Point(12, 342)
        Me.labelFingerprintString.Name = "labelFingerprintString"
        Me.labelFingerprintString.Size = New System.Drawing.Size(150, 20)
        Me.labelFingerprintString.Text = "Impronta certificato"
        '
        'fingerprintString
        '
        Me.fingerprintString.Location = New System.Drawing.Point(164, 339)
        Me.fingerprintString.Name = "fingerprintString"
        Me.fingerprintString.Size = New System.Drawing.Size(240, 21)
        Me.fingerprintString.TabIndex = 12
        '
        'labelFingerprintTypeCombo
        '
        Me.labelFingerprintTypeCombo.Location = New System.Drawing.Point(422, 18)
        Me.labelFingerprintTypeCombo.Name = "labelFingerprintTypeCombo"
        Me.labelFingerprintTypeCombo.Size = New System.Drawing.Size(150, 20)
        Me.labelFingerprintTypeCombo.Text = "Tipo impronta"
        '
        'fingerprintTypeCombo
        '
        Me.fingerprintTypeCombo.Location = New System.Drawing.Point(574, 15)
        Me.fingerprintTypeCombo.Name = "fingerprintTypeCombo"
        Me.fingerprintTypeCombo.Size = New System.Drawing.Size(240, 21)
        Me.fingerprintTypeCombo.TabIndex = 13
        '
        'labelSqlUsername
        '
        Me.labelSqlUsername.Location = New System.Drawing.Point(422, 45)
        Me.labelSqlUsername.Name = "labelSqlUsername"
        Me.labelSqlUsername.Size = New System.Drawing.Size(150, 20)
        Me.labelSqlUsername.Text = "Utente SQL"
        '
        'sqlUsername
        '
        Me.sqlUsername.Location = New System.Drawing.Point(574, 42)
        Me.sqlUsername.Name = "sqlUsername"
        Me.sqlUsername.Size = New System.Drawing.Size(240, 21)
        Me.sqlUsername.TabIndex = 14
        '
        'labelSqlDatabase
        '
        Me.labelSqlDatabase.Location = New System.Drawing.Point(422, 72)
        Me.labelSqlDatabase.Name = "labelSqlDatabase"
        Me.labelSqlDatabase.Size = New System.Drawing.Size(150, 20)
        Me.labelSqlDatabase.Text = "Database SQL"
        '
        'sqlDatabase
        '
        Me.sqlDatabase.Location = New System.Drawing.Point(574, 69)
        Me.sqlDatabase.Name = "sqlDatabase"
        Me.sqlDatabase.Size = New System.Drawing.Size(240, 21)
        Me.sqlDatabase.TabIndex = 15
        '
        'labelSqlPassword
        '
        Me.labelSqlPassword.Location = New System.Drawing.Point(422, 99)
        Me.labelSqlPassword.Name = "labelSqlPassword"
        Me.labelSqlPassword.Size = New System.Drawing.Size(150, 20)
        Me.labelSqlPassword.Text = "Password SQL"
        '
        'sqlPassword
        '
        Me.sqlPassword.Location = New System.Drawing.Point(574, 96)
        Me.sqlPassword.Name = "sqlPassword"
        Me.sqlPassword.Size = New System.Drawing.Size(240, 21)
        Me.sqlPassword.TabIndex = 16
        '
        'labelSqlInstance
        '
        Me.labelSqlInstance.Location = New System.Drawing.Point(422, 126)
        Me.labelSqlInstance.Name = "labelSqlInstance"
        Me.labelSqlInstance.Size = New System.Drawing.Size(150, 20)
        Me.labelSqlInstance.Text = "Istanza SQL"
        '
        'sqlInstance
        '
        Me.sqlInstance.Location = New System.Drawing.Point(574, 123)
        Me.sqlInstance.Name = "sqlInstance"
        Me.sqlInstance.Size = New System.Drawing.Size(240, 21)
        Me.sqlInstance.TabIndex = 17
        '
        'labelStoreCode
        '
        Me.labelStoreCode.Location = New System.Drawing.Point(422, 153)
        Me.labelStoreCode.Name = "labelStoreCode"
        Me.labelStoreCode.Size = New System.Drawing.Size(150, 20)
        Me.labelStoreCode.Text = "Codice negozio"
        '
        'storeCode
        '
        Me.storeCode.Location = New System.Drawing.Point(574, 150)
        Me.storeCode.Name = "storeCode"
        Me.storeCode.Size = New System.Drawing.Size(240, 21)
        Me.storeCode.TabIndex = 18
        '
        'labelTerminalCode
        '
        Me.labelTerminalCode.Location = New System.Drawing.Point(422, 180)
        Me.labelTerminalCode.Name = "labelTerminalCode"
        Me.labelTerminalCode.Size = New System.Drawing.Size(150, 20)
        Me.labelTerminalCode.Text = "Codice terminale"
        '
        'terminalCode
        '
        Me.terminalCode.Location = New System.Drawing.Point(574, 177)
        Me.terminalCode.Name = "terminalCode"
        Me.terminalCode.Size = New System.Drawing.Size(240, 21)
        Me.terminalCode.TabIndex = 19
        '
        'labelCompanyCode
        '
        Me.labelCompanyCode.Location = New System.Drawing.Point(422, 207)
        Me.labelCompanyCode.Name = "labelCompanyCode"
        Me.labelCompanyCode.Size = New System.Drawing.Size(150, 20)
        Me.labelCompanyCode.Text = "Codice azienda"
        '
        'companyCode
        '
        Me.companyCode.Location = New System.Drawing.Point(574, 204)
        Me.companyCode.Name = "companyCode"
        Me.companyCode.Size = New System.Drawing.Size(240, 21)
        Me.companyCode.TabIndex = 20
        '
        'labelTimeout
        '
        Me.labelTimeout.Location = New System.Drawing.Point(422, 234)
        Me.labelTimeout.Name = "labelTimeout"
        Me.labelTimeout.Size = New System.Drawing.Size(150, 20)
        Me.labelTimeout.Text = "Timeout"
        '
        'timeout
        '
        Me.timeout.Location = New System.Drawing.Point(574, 231)
        Me.timeout.Name = "timeout"
        Me.timeout.Size = New System.Drawing.Size(240, 21)
        Me.timeout.TabIndex = 21
        '
        'labelWaitTime
        '
        Me.labelWaitTime.Location = New System.Drawing.Point(422, 261)
        Me.labelWaitTime.Name = "labelWaitTime"
        Me.labelWaitTime.Size = New System.Drawing.Size(150, 20)
        Me.labelWaitTime.Text = "Tempo di attesa"
        '
        'waitTime
        '
        Me.waitTime.Location = New System.Drawing.Point(574, 258)
        Me.waitTime.Name = "waitTime"
        Me.waitTime.Size = New System.Drawing.Size(240, 21)
        Me.waitTime.TabIndex = 22
        '
        'labelSplitUploadFiles
        '
        Me.labelSplitUploadFiles.Location = New System.Drawing.Point(422, 288)
        Me.labelSplitUploadFiles.Name = "labelSplitUploadFiles"
        Me.labelSplitUploadFiles.Size = New System.Drawing.Size(150, 20)
        Me.labelSplitUploadFiles.Text = "File in invio per volta"
        '
        'SplitUploadFiles
        '
        Me.SplitUploadFiles.Location = New System.Drawing.Point(574, 285)
        Me.SplitUploadFiles.Name = "SplitUploadFiles"
        Me.SplitUploadFiles.Size = New System.Drawing.Size(240, 21)
        Me.SplitUploadFiles.TabIndex = 23
        '
        'labelCombo_retryReportSubIndex
        '
        Me.labelCombo_retryReportSubIndex.Location = New System.Drawing.Point(422, 315)
        Me.labelCombo_retryReportSubIndex.Name = "labelCombo_retryReportSubIndex"
        Me.labelCombo_retryReportSubIndex.Size = New System.Drawing.Size(150, 20)
        Me.labelCombo_retryReportSubIndex.Text = "Tentativi report"
        '
        'Combo_retryReportSubIndex
        '
        Me.Combo_retryReportSubIndex.Location = New System.Drawing.Point(574, 312)
        Me.Combo_retryReportSubIndex.Name = "Combo_retryReportSubIndex"
        Me.Combo_retryReportSubIndex.Size = New System.Drawing.Size(240, 21)
        Me.Combo_retryReportSubIndex.TabIndex = 24
        '
        'labelCombo_retryExecScript
        '
        Me.labelCombo_retryExecScript.Location = New System.Drawing.Point(422, 342)
        Me.labelCombo_retryExecScript.Name = "labelCombo_retryExecScript"
        Me.labelCombo_retryExecScript.Size = New System.Drawing.Size(150, 20)
        Me.labelCombo_retryExecScript.Text = "Tentativi esecuzione script"
        '
        'Combo_retryExecScript
        '
        Me.Combo_retryExecScript.Location = New System.Drawing.Point(574, 339)
        Me.Combo_retryExecScript.Name = "Combo_retryExecScript"
        Me.Combo_retryExecScript.Size = New System.Drawing.Size(240, 21)
        Me.Combo_retryExecScript.TabIndex = 25
        '
        'removeimport
        '
        Me.removeimport.Location = New System.Drawing.Point(12, 372)
        Me.removeimport.Name = "removeimport"
        Me.removeimport.Size = New System.Drawing.Size(260, 24)
        Me.removeimport.TabIndex = 26
        Me.removeimport.Text = "Rimuovi importati"
        '
        'removeExport
        '
        Me.removeExport.Location = New System.Drawing.Point(282, 372)
        Me.removeExport.Name = "removeExport"
        Me.removeExport.Size = New System.Drawing.Size(260, 24)
        Me.removeExport.TabIndex = 27
        Me.removeExport.Text = "Rimuovi esportati"
        '
        'enableImport
        '
        Me.enableImport.Location = New System.Drawing.Point(552, 372)
        Me.enableImport.Name = "enableImport"
        Me.enableImport.Size = New System.Drawing.Size(260, 24)
        Me.enableImport.TabIndex = 28
        Me.enableImport.Text = "Abilita importazione"
        '
        'enableExport
        '
        Me.enableExport.Location = New System.Drawing.Point(12, 398)
        Me.enableExport.Name = "enableExport"
        Me.enableExport.Size = New System.Drawing.Size(260, 24)
        Me.enableExport.TabIndex = 29
        Me.enableExport.Text = "Abilita esportazione"
        '
        'enableFtps
        '
        Me.enableFtps.Location = New System.Drawing.Point(282, 398)
        Me.enableFtps.Name = "enableFtps"
        Me.enableFtps.Size = New System.Drawing.Size(260, 24)
        Me.enableFtps.TabIndex = 30
        Me.enableFtps.Text = "Abilita FTPS"
        '
        'trustCertificate
        '
        Me.trustCertificate.Location = New System.Drawing.Point(552, 398)
        Me.trustCertificate.Name = "trustCertificate"
        Me.trustCertificate.Size = New System.Drawing.Size(260, 24)
        Me.trustCertificate.TabIndex = 31
        Me.trustCertificate.Text = "Certificato attendibile"
        '
        '_logList
        '
        Me._logList.Location = New System.Drawing.Point(12, 430)
        Me._logList.Name = "_logList"
        Me._logList.Size = New System.Drawing.Size(800, 147)
        Me._logList.TabIndex = 32
        Me._logList.HorizontalScrollbar = True
        '
        'buttonSave
        '
        Me.buttonSave.Location = New System.Drawing.Point(12, 588)
        Me.buttonSave.Name = "buttonSave"
        Me.buttonSave.Size = New System.Drawing.Size(195, 40)
        Me.buttonSave.TabIndex = 33
        Me.buttonSave.Text = "Salva configurazione"
        Me.buttonSave.UseVisualStyleBackColor = True
        AddHandler Me.buttonSave.Click, AddressOf Me.SaveAndRunScript
        '
        'buttonShowLog
        '
        Me.buttonShowLog.Location = New System.Drawing.Point(617, 588)
        Me.buttonShowLog.Name = "buttonShowLog"
        Me.buttonShowLog.Size = New System.Drawing.Size(195, 40)
        Me.buttonShowLog.TabIndex = 34
        Me.buttonShowLog.Text = "Mostra log"
        Me.buttonShowLog.UseVisualStyleBackColor = True
        '
        'FtpSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(824, 640)
        Me.Controls.Add(Me.labelConfigName)
        Me.Controls.Add(Me.ConfigName)
        Me.Controls.Add(Me.labelConfigType)
        Me.Controls.Add(Me.configType)
        Me.Controls.Add(Me.labelComboBoxAziende)
        Me.Controls.Add(Me.comboBoxAziende)
        Me.Controls.Add(Me.labelExecPath)
        Me.Controls.Add(Me.execPath)
        Me.Controls.Add(Me.labelScriptsName)
        Me.Controls.Add(Me.scriptsName)
        Me.Controls.Add(Me.labelFilterBox)
        Me.Controls.Add(Me._filterBox)
        Me.Controls.Add(Me.labelUserNameFileProperties)
        Me.Controls.Add(Me.userNameFileProperties)
        Me.Controls.Add(Me.labelPasswordFileProperties)
        Me.Controls.Add(Me.passwordFileProperties)
        Me.Controls.Add(Me.labelExcName)
        Me.Controls.Add(Me.excName)
        Me.Controls.Add(Me.labelServiceId)
        Me.Controls.Add(Me.serviceId)
        Me.Controls.Add(Me.labelIpString2)
        Me.Controls.Add(Me.IpString2)
        Me.Controls.Add(Me.labelSharedFolder)
        Me.Controls.Add(Me.sharedFolder)
        Me.Controls.Add(Me.labelFingerprintString)
        Me.Controls.Add(Me.fingerprintString)
        Me.Controls.Add(Me.labelFingerprintTypeCombo)
        Me.Controls.Add(Me.fingerprintTypeCombo)
        Me.Controls.Add(Me.labelSqlUsername)
        Me.Controls.Add(Me.sqlUsername)
        Me.Controls.Add(Me.labelSqlDatabase)
        Me.Controls.Add(Me.sqlDatabase)
        Me.Controls.Add(Me.labelSqlPassword)
        Me.Controls.Add(Me.sqlPassword)
        Me.Controls.Add(Me.labelSqlInstance)
        Me.Controls.Add(Me.sqlInstance)
        Me.Controls.Add(Me.labelStoreCode)
        Me.Controls.Add(Me.storeCode)
        Me.Controls.Add(Me.labelTerminalCode)
        Me.Controls.Add(Me.terminalCode)
        Me.Controls.Add(Me.labelCompanyCode)
        Me.Controls.Add(Me.companyCode)
        Me.Controls.Add(Me.labelTimeout)
        Me.Controls.Add(Me.timeout)
        Me.Controls.Add(Me.labelWaitTime)
        Me.Controls.Add(Me.waitTime)
        Me.Controls.Add(Me.labelSplitUploadFiles)
        Me.Controls.Add(Me.SplitUploadFiles)
        Me.Controls.Add(Me.labelCombo_retryReportSubIndex)
        Me.Controls.Add(Me.Combo_retryReportSubIndex)
        Me.Controls.Add(Me.labelCombo_retryExecScript)
        Me.Controls.Add(Me.Combo_retryExecScript)
        Me.Controls.Add(Me.removeimport)
        Me.Controls.Add(Me.removeExport)
        Me.Controls.Add(Me.enableImport)
        Me.Controls.Add(Me.enableExport)
        Me.Controls.Add(Me.enableFtps)
        Me.Controls.Add(Me.trustCertificate)
        Me.Controls.Add(Me._logList)
        Me.Controls.Add(Me.buttonSave)
        Me.Controls.Add(Me.buttonShowLog)
        Me.Name = "FtpSettingsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "config_fe_pdv - Configurazione"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
