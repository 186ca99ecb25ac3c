Namespace AvaTax_for_Sage_50
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formConfiguration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageSage50 = New System.Windows.Forms.TabPage()
        Me.TabPageConnection = New System.Windows.Forms.TabPage()
        Me.TabPageCompanyCode = New System.Windows.Forms.TabPage()
        Me.TabPageTaxCodes = New System.Windows.Forms.TabPage()
        Me.TabPageEntityUseCodes = New System.Windows.Forms.TabPage()
        Me.TabPageOptions = New System.Windows.Forms.TabPage()
        Me.LabelCompanyPath = New System.Windows.Forms.Label()
        Me.TextBoxCompanyPath = New System.Windows.Forms.TextBox()
        Me.ButtonBrowse = New System.Windows.Forms.Button()
        Me.ButtonSelectCompany = New System.Windows.Forms.Button()
        Me.LabelCompanies = New System.Windows.Forms.Label()
        Me.ComboBoxCompanies = New System.Windows.Forms.ComboBox()
        Me.LabelCompanyName = New System.Windows.Forms.Label()
        Me.LabelEnvironment = New System.Windows.Forms.Label()
        Me.ComboBoxEnvironment = New System.Windows.Forms.ComboBox()
        Me.LabelURL = New System.Windows.Forms.Label()
        Me.TextBoxURL = New System.Windows.Forms.TextBox()
        Me.RadioButtonAccountKey = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUsername = New System.Windows.Forms.RadioButton()
        Me.LabelAccount = New System.Windows.Forms.Label()
        Me.TextBoxAccount = New System.Windows.Forms.TextBox()
        Me.LabelKey = New System.Windows.Forms.Label()
        Me.TextBoxKey = New System.Windows.Forms.TextBox()
        Me.LabelUsername = New System.Windows.Forms.Label()
        Me.TextBoxUsername = New System.Windows.Forms.TextBox()
        Me.LabelPassword = New System.Windows.Forms.Label()
        Me.TextBoxPassword = New System.Windows.Forms.TextBox()
        Me.ButtonSaveConnection = New System.Windows.Forms.Button()
        Me.ButtonTestConnection = New System.Windows.Forms.Button()
        Me.LabelConnectionResult = New System.Windows.Forms.Label()
        Me.LabelCompanyCodeTitle = New System.Windows.Forms.Label()
        Me.LabelCompanyCode = New System.Windows.Forms.Label()
        Me.ButtonChooseCompanyCode = New System.Windows.Forms.Button()
        Me.ButtonLoadTaxCodes = New System.Windows.Forms.Button()
        Me.LabelTaxCodeCount = New System.Windows.Forms.Label()
        Me.ListViewItems = New System.Windows.Forms.ListView()
        Me.ButtonItemTaxCode = New System.Windows.Forms.Button()
        Me.ListViewShipMethods = New System.Windows.Forms.ListView()
        Me.ComboBoxShipTaxCode = New System.Windows.Forms.ComboBox()
        Me.ButtonShipTaxCode = New System.Windows.Forms.Button()
        Me.ListViewCustomers = New System.Windows.Forms.ListView()
        Me.ComboBoxEntityUseCode = New System.Windows.Forms.ComboBox()
        Me.ButtonEntityUseCode = New System.Windows.Forms.Button()
        Me.CheckBoxDisableWarnings = New System.Windows.Forms.CheckBox()
        Me.CheckBoxEnableLogging = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.CheckBoxVerifyAddresses = New System.Windows.Forms.CheckBox()
        Me.CheckBoxEnableDebugging = New System.Windows.Forms.CheckBox()
        Me.ButtonSaveOptions = New System.Windows.Forms.Button()
        Me.ButtonShowEventLog = New System.Windows.Forms.Button()
        Me.btnShowServerEventLog = New System.Windows.Forms.Button()
        Me.ColumnItemID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnItemTaxCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnShipMethod = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnShipTaxCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnCustomerID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnEntityUseCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnCodeDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPageSage50.SuspendLayout()
        Me.TabPageConnection.SuspendLayout()
        Me.TabPageCompanyCode.SuspendLayout()
        Me.TabPageTaxCodes.SuspendLayout()
        Me.TabPageEntityUseCodes.SuspendLayout()
        Me.TabPageOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageSage50)
        Me.TabControl1.Controls.Add(Me.TabPageConnection)
        Me.TabControl1.Controls.Add(Me.TabPageCompanyCode)
        Me.TabControl1.Controls.Add(Me.TabPageTaxCodes)
        Me.TabControl1.Controls.Add(Me.TabPageEntityUseCodes)
        Me.TabControl1.Controls.Add(Me.TabPageOptions)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(714, 360)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageSage50
        '
        Me.TabPageSage50.Controls.Add(Me.LabelCompanyPath)
        Me.TabPageSage50.Controls.Add(Me.TextBoxCompanyPath)
        Me.TabPageSage50.Controls.Add(Me.ButtonBrowse)
        Me.TabPageSage50.Controls.Add(Me.ButtonSelectCompany)
        Me.TabPageSage50.Controls.Add(Me.LabelCompanies)
        Me.TabPageSage50.Controls.Add(Me.ComboBoxCompanies)
        Me.TabPageSage50.Controls.Add(Me.LabelCompanyName)
        Me.TabPageSage50.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSage50.Name = "TabPageSage50"
        Me.TabPageSage50.Size = New System.Drawing.Size(706, 334)
        Me.TabPageSage50.TabIndex = 0
        Me.TabPageSage50.Text = "Sage50"
        Me.TabPageSage50.UseVisualStyleBackColor = True
        '
        'TabPageConnection
        '
        Me.TabPageConnection.Controls.Add(Me.LabelEnvironment)
        Me.TabPageConnection.Controls.Add(Me.ComboBoxEnvironment)
        Me.TabPageConnection.Controls.Add(Me.LabelURL)
        Me.TabPageConnection.Controls.Add(Me.TextBoxURL)
        Me.TabPageConnection.Controls.Add(Me.RadioButtonAccountKey)
        Me.TabPageConnection.Controls.Add(Me.RadioButtonUsername)
        Me.TabPageConnection.Controls.Add(Me.LabelAccount)
        Me.TabPageConnection.Controls.Add(Me.TextBoxAccount)
        Me.TabPageConnection.Controls.Add(Me.LabelKey)
        Me.TabPageConnection.Controls.Add(Me.TextBoxKey)
        Me.TabPageConnection.Controls.Add(Me.LabelUsername)
        Me.TabPageConnection.Controls.Add(Me.TextBoxUsername)
        Me.TabPageConnection.Controls.Add(Me.LabelPassword)
        Me.TabPageConnection.Controls.Add(Me.TextBoxPassword)
        Me.TabPageConnection.Controls.Add(Me.ButtonSaveConnection)
        Me.TabPageConnection.Controls.Add(Me.ButtonTestConnection)
        Me.TabPageConnection.Controls.Add(Me.LabelConnectionResult)
        Me.TabPageConnection.Location = New System.Drawing.Point(4, 22)
        Me.TabPageConnection.Name = "TabPageConnection"
        Me.TabPageConnection.Size = New System.Drawing.Size(706, 334)
        Me.TabPageConnection.TabIndex = 1
        Me.TabPageConnection.Text = "Connection"
        Me.TabPageConnection.UseVisualStyleBackColor = True
        '
        'TabPageCompanyCode
        '
        Me.TabPageCompanyCode.Controls.Add(Me.LabelCompanyCodeTitle)
        Me.TabPageCompanyCode.Controls.Add(Me.LabelCompanyCode)
        Me.TabPageCompanyCode.Controls.Add(Me.ButtonChooseCompanyCode)
        Me.TabPageCompanyCode.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCompanyCode.Name = "TabPageCompanyCode"
        Me.TabPageCompanyCode.Size = New System.Drawing.Size(706, 334)
        Me.TabPageCompanyCode.TabIndex = 2
        Me.TabPageCompanyCode.Text = "Company Code"
        Me.TabPageCompanyCode.UseVisualStyleBackColor = True
        '
        'TabPageTaxCodes
        '
        Me.TabPageTaxCodes.Controls.Add(Me.ButtonLoadTaxCodes)
        Me.TabPageTaxCodes.Controls.Add(Me.LabelTaxCodeCount)
        Me.TabPageTaxCodes.Controls.Add(Me.ListViewItems)
        Me.TabPageTaxCodes.Controls.Add(Me.ButtonItemTaxCode)
        Me.TabPageTaxCodes.Controls.Add(Me.ListViewShipMethods)
        Me.TabPageTaxCodes.Controls.Add(Me.ComboBoxShipTaxCode)
        Me.TabPageTaxCodes.Controls.Add(Me.ButtonShipTaxCode)
        Me.TabPageTaxCodes.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTaxCodes.Name = "TabPageTaxCodes"
        Me.TabPageTaxCodes.Size = New System.Drawing.Size(706, 334)
        Me.TabPageTaxCodes.TabIndex = 3
        Me.TabPageTaxCodes.Text = "Tax Codes"
        Me.TabPageTaxCodes.UseVisualStyleBackColor = True
        '
        'TabPageEntityUseCodes
        '
        Me.TabPageEntityUseCodes.Controls.Add(Me.ListViewCustomers)
        Me.TabPageEntityUseCodes.Controls.Add(Me.ComboBoxEntityUseCode)
        Me.TabPageEntityUseCodes.Controls.Add(Me.ButtonEntityUseCode)
        Me.TabPageEntityUseCodes.Location = New System.Drawing.Point(4, 22)
        Me.TabPageEntityUseCodes.Name = "TabPageEntityUseCodes"
        Me.TabPageEntityUseCodes.Size = New System.Drawing.Size(706, 334)
        Me.TabPageEntityUseCodes.TabIndex = 4
        Me.TabPageEntityUseCodes.Text = "Entity Use Codes"
        Me.TabPageEntityUseCodes.UseVisualStyleBackColor = True
        '
        'TabPageOptions
        '
        Me.TabPageOptions.Controls.Add(Me.CheckBoxDisableWarnings)
        Me.TabPageOptions.Controls.Add(Me.CheckBoxEnableLogging)
        Me.TabPageOptions.Controls.Add(Me.CheckBoxAutoUpdate)
        Me.TabPageOptions.Controls.Add(Me.CheckBoxVerifyAddresses)
        Me.TabPageOptions.Controls.Add(Me.CheckBoxEnableDebugging)
        Me.TabPageOptions.Controls.Add(Me.ButtonSaveOptions)
        Me.TabPageOptions.Controls.Add(Me.ButtonShowEventLog)
        Me.TabPageOptions.Controls.Add(Me.btnShowServerEventLog)
        Me.TabPageOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOptions.Name = "TabPageOptions"
        Me.TabPageOptions.Size = New System.Drawing.Size(706, 334)
        Me.TabPageOptions.TabIndex = 5
        Me.TabPageOptions.Text = "Options"
        Me.TabPageOptions.UseVisualStyleBackColor = True
        '
        'LabelCompanyPath
        '
        Me.LabelCompanyPath.Location = New System.Drawing.Point(16, 20)
        Me.LabelCompanyPath.Name = "LabelCompanyPath"
        Me.LabelCompanyPath.Size = New System.Drawing.Size(200, 18)
        Me.LabelCompanyPath.TabIndex = 0
        Me.LabelCompanyPath.Text = "Sage 50 company data folder:"
        '
        'TextBoxCompanyPath
        '
        Me.TextBoxCompanyPath.Location = New System.Drawing.Point(16, 40)
        Me.TextBoxCompanyPath.Name = "TextBoxCompanyPath"
        Me.TextBoxCompanyPath.Size = New System.Drawing.Size(440, 20)
        Me.TextBoxCompanyPath.TabIndex = 1
        '
        'ButtonBrowse
        '
        Me.ButtonBrowse.Location = New System.Drawing.Point(466, 38)
        Me.ButtonBrowse.Name = "ButtonBrowse"
        Me.ButtonBrowse.Size = New System.Drawing.Size(90, 24)
        Me.ButtonBrowse.TabIndex = 2
        Me.ButtonBrowse.Text = "Browse..."
        Me.ButtonBrowse.UseVisualStyleBackColor = True
        '
        'ButtonSelectCompany
        '
        Me.ButtonSelectCompany.Location = New System.Drawing.Point(566, 38)
        Me.ButtonSelectCompany.Name = "ButtonSelectCompany"
        Me.ButtonSelectCompany.Size = New System.Drawing.Size(120, 24)
        Me.ButtonSelectCompany.TabIndex = 3
        Me.ButtonSelectCompany.Text = "Use This Folder"
        Me.ButtonSelectCompany.UseVisualStyleBackColor = True
        '
        'LabelCompanies
        '
        Me.LabelCompanies.Location = New System.Drawing.Point(16, 84)
        Me.LabelCompanies.Name = "LabelCompanies"
        Me.LabelCompanies.Size = New System.Drawing.Size(200, 18)
        Me.LabelCompanies.TabIndex = 4
        Me.LabelCompanies.Text = "Companies already chosen:"
        '
        'ComboBoxCompanies
        '
        Me.ComboBoxCompanies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCompanies.Location = New System.Drawing.Point(16, 104)
        Me.ComboBoxCompanies.Name = "ComboBoxCompanies"
        Me.ComboBoxCompanies.Size = New System.Drawing.Size(440, 21)
        Me.ComboBoxCompanies.TabIndex = 5
        '
        'LabelCompanyName
        '
        Me.LabelCompanyName.Location = New System.Drawing.Point(16, 146)
        Me.LabelCompanyName.Name = "LabelCompanyName"
        Me.LabelCompanyName.Size = New System.Drawing.Size(670, 40)
        Me.LabelCompanyName.TabIndex = 6
        Me.LabelCompanyName.Text = ""
        '
        'LabelEnvironment
        '
        Me.LabelEnvironment.Location = New System.Drawing.Point(16, 20)
        Me.LabelEnvironment.Name = "LabelEnvironment"
        Me.LabelEnvironment.Size = New System.Drawing.Size(120, 18)
        Me.LabelEnvironment.TabIndex = 0
        Me.LabelEnvironment.Text = "Environment:"
        '
        'ComboBoxEnvironment
        '
        Me.ComboBoxEnvironment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEnvironment.Items.AddRange(New Object() {"Sandbox", "Production"})
        Me.ComboBoxEnvironment.Location = New System.Drawing.Point(150, 18)
        Me.ComboBoxEnvironment.Name = "ComboBoxEnvironment"
        Me.ComboBoxEnvironment.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxEnvironment.TabIndex = 1
        '
        'LabelURL
        '
        Me.LabelURL.Location = New System.Drawing.Point(16, 50)
        Me.LabelURL.Name = "LabelURL"
        Me.LabelURL.Size = New System.Drawing.Size(130, 18)
        Me.LabelURL.TabIndex = 2
        Me.LabelURL.Text = "or URL:"
        '
        'TextBoxURL
        '
        Me.TextBoxURL.Location = New System.Drawing.Point(150, 48)
        Me.TextBoxURL.Name = "TextBoxURL"
        Me.TextBoxURL.Size = New System.Drawing.Size(400, 20)
        Me.TextBoxURL.TabIndex = 3
        '
        'RadioButtonAccountKey
        '
        Me.RadioButtonAccountKey.Location = New System.Drawing.Point(16, 84)
        Me.RadioButtonAccountKey.Name = "RadioButtonAccountKey"
        Me.RadioButtonAccountKey.Size = New System.Drawing.Size(220, 20)
        Me.RadioButtonAccountKey.TabIndex = 4
        Me.RadioButtonAccountKey.Text = "Account and licence key"
        Me.RadioButtonAccountKey.UseVisualStyleBackColor = True
        '
        'RadioButtonUsername
        '
        Me.RadioButtonUsername.Location = New System.Drawing.Point(250, 84)
        Me.RadioButtonUsername.Name = "RadioButtonUsername"
        Me.RadioButtonUsername.Size = New System.Drawing.Size(220, 20)
        Me.RadioButtonUsername.TabIndex = 5
        Me.RadioButtonUsername.Text = "User name and password"
        Me.RadioButtonUsername.UseVisualStyleBackColor = True
        '
        'LabelAccount
        '
        Me.LabelAccount.Location = New System.Drawing.Point(16, 116)
        Me.LabelAccount.Name = "LabelAccount"
        Me.LabelAccount.Size = New System.Drawing.Size(120, 18)
        Me.LabelAccount.TabIndex = 6
        Me.LabelAccount.Text = "Account:"
        '
        'TextBoxAccount
        '
        Me.TextBoxAccount.Location = New System.Drawing.Point(150, 114)
        Me.TextBoxAccount.Name = "TextBoxAccount"
        Me.TextBoxAccount.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxAccount.TabIndex = 7
        '
        'LabelKey
        '
        Me.LabelKey.Location = New System.Drawing.Point(16, 144)
        Me.LabelKey.Name = "LabelKey"
        Me.LabelKey.Size = New System.Drawing.Size(120, 18)
        Me.LabelKey.TabIndex = 8
        Me.LabelKey.Text = "Licence key:"
        '
        'TextBoxKey
        '
        Me.TextBoxKey.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxKey.Location = New System.Drawing.Point(150, 142)
        Me.TextBoxKey.Name = "TextBoxKey"
        Me.TextBoxKey.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxKey.TabIndex = 9
        '
        'LabelUsername
        '
        Me.LabelUsername.Location = New System.Drawing.Point(16, 172)
        Me.LabelUsername.Name = "LabelUsername"
        Me.LabelUsername.Size = New System.Drawing.Size(120, 18)
        Me.LabelUsername.TabIndex = 10
        Me.LabelUsername.Text = "User name:"
        '
        'TextBoxUsername
        '
        Me.TextBoxUsername.Location = New System.Drawing.Point(150, 170)
        Me.TextBoxUsername.Name = "TextBoxUsername"
        Me.TextBoxUsername.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxUsername.TabIndex = 11
        '
        'LabelPassword
        '
        Me.LabelPassword.Location = New System.Drawing.Point(16, 200)
        Me.LabelPassword.Name = "LabelPassword"
        Me.LabelPassword.Size = New System.Drawing.Size(120, 18)
        Me.LabelPassword.TabIndex = 12
        Me.LabelPassword.Text = "Password:"
        '
        'TextBoxPassword
        '
        Me.TextBoxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPassword.Location = New System.Drawing.Point(150, 198)
        Me.TextBoxPassword.Name = "TextBoxPassword"
        Me.TextBoxPassword.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxPassword.TabIndex = 13
        '
        'ButtonSaveConnection
        '
        Me.ButtonSaveConnection.Location = New System.Drawing.Point(150, 236)
        Me.ButtonSaveConnection.Name = "ButtonSaveConnection"
        Me.ButtonSaveConnection.Size = New System.Drawing.Size(96, 24)
        Me.ButtonSaveConnection.TabIndex = 14
        Me.ButtonSaveConnection.Text = "Save"
        Me.ButtonSaveConnection.UseVisualStyleBackColor = True
        '
        'ButtonTestConnection
        '
        Me.ButtonTestConnection.Location = New System.Drawing.Point(256, 236)
        Me.ButtonTestConnection.Name = "ButtonTestConnection"
        Me.ButtonTestConnection.Size = New System.Drawing.Size(120, 24)
        Me.ButtonTestConnection.TabIndex = 15
        Me.ButtonTestConnection.Text = "Test Connection"
        Me.ButtonTestConnection.UseVisualStyleBackColor = True
        '
        'LabelConnectionResult
        '
        Me.LabelConnectionResult.Location = New System.Drawing.Point(16, 276)
        Me.LabelConnectionResult.Name = "LabelConnectionResult"
        Me.LabelConnectionResult.Size = New System.Drawing.Size(670, 40)
        Me.LabelConnectionResult.TabIndex = 16
        Me.LabelConnectionResult.Text = ""
        '
        'LabelCompanyCodeTitle
        '
        Me.LabelCompanyCodeTitle.Location = New System.Drawing.Point(16, 20)
        Me.LabelCompanyCodeTitle.Name = "LabelCompanyCodeTitle"
        Me.LabelCompanyCodeTitle.Size = New System.Drawing.Size(200, 18)
        Me.LabelCompanyCodeTitle.TabIndex = 0
        Me.LabelCompanyCodeTitle.Text = "AvaTax company code:"
        '
        'LabelCompanyCode
        '
        Me.LabelCompanyCode.Location = New System.Drawing.Point(220, 20)
        Me.LabelCompanyCode.Name = "LabelCompanyCode"
        Me.LabelCompanyCode.Size = New System.Drawing.Size(300, 18)
        Me.LabelCompanyCode.TabIndex = 1
        Me.LabelCompanyCode.Text = ""
        '
        'ButtonChooseCompanyCode
        '
        Me.ButtonChooseCompanyCode.Location = New System.Drawing.Point(16, 50)
        Me.ButtonChooseCompanyCode.Name = "ButtonChooseCompanyCode"
        Me.ButtonChooseCompanyCode.Size = New System.Drawing.Size(180, 24)
        Me.ButtonChooseCompanyCode.TabIndex = 2
        Me.ButtonChooseCompanyCode.Text = "Choose Company Code..."
        Me.ButtonChooseCompanyCode.UseVisualStyleBackColor = True
        '
        'ButtonLoadTaxCodes
        '
        Me.ButtonLoadTaxCodes.Location = New System.Drawing.Point(16, 12)
        Me.ButtonLoadTaxCodes.Name = "ButtonLoadTaxCodes"
        Me.ButtonLoadTaxCodes.Size = New System.Drawing.Size(180, 24)
        Me.ButtonLoadTaxCodes.TabIndex = 0
        Me.ButtonLoadTaxCodes.Text = "Load AvaTax Tax Codes"
        Me.ButtonLoadTaxCodes.UseVisualStyleBackColor = True
        '
        'LabelTaxCodeCount
        '
        Me.LabelTaxCodeCount.Location = New System.Drawing.Point(206, 17)
        Me.LabelTaxCodeCount.Name = "LabelTaxCodeCount"
        Me.LabelTaxCodeCount.Size = New System.Drawing.Size(300, 18)
        Me.LabelTaxCodeCount.TabIndex = 1
        Me.LabelTaxCodeCount.Text = ""
        '
        'ListViewItems
        '
        Me.ListViewItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnItemID, Me.ColumnItemTaxCode})
        Me.ListViewItems.FullRowSelect = True
        Me.ListViewItems.MultiSelect = False
        Me.ListViewItems.View = System.Windows.Forms.View.Details
        Me.ListViewItems.Location = New System.Drawing.Point(16, 44)
        Me.ListViewItems.Name = "ListViewItems"
        Me.ListViewItems.Size = New System.Drawing.Size(330, 240)
        Me.ListViewItems.TabIndex = 2
        Me.ListViewItems.UseCompatibleStateImageBehavior = False
        '
        'ButtonItemTaxCode
        '
        Me.ButtonItemTaxCode.Location = New System.Drawing.Point(16, 292)
        Me.ButtonItemTaxCode.Name = "ButtonItemTaxCode"
        Me.ButtonItemTaxCode.Size = New System.Drawing.Size(180, 24)
        Me.ButtonItemTaxCode.TabIndex = 3
        Me.ButtonItemTaxCode.Text = "Set Item Tax Code..."
        Me.ButtonItemTaxCode.UseVisualStyleBackColor = True
        '
        'ListViewShipMethods
        '
        Me.ListViewShipMethods.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnShipMethod, Me.ColumnShipTaxCode})
        Me.ListViewShipMethods.FullRowSelect = True
        Me.ListViewShipMethods.MultiSelect = False
        Me.ListViewShipMethods.View = System.Windows.Forms.View.Details
        Me.ListViewShipMethods.Location = New System.Drawing.Point(360, 44)
        Me.ListViewShipMethods.Name = "ListViewShipMethods"
        Me.ListViewShipMethods.Size = New System.Drawing.Size(330, 240)
        Me.ListViewShipMethods.TabIndex = 4
        Me.ListViewShipMethods.UseCompatibleStateImageBehavior = False
        '
        'ComboBoxShipTaxCode
        '
        Me.ComboBoxShipTaxCode.Location = New System.Drawing.Point(360, 294)
        Me.ComboBoxShipTaxCode.Name = "ComboBoxShipTaxCode"
        Me.ComboBoxShipTaxCode.Size = New System.Drawing.Size(150, 21)
        Me.ComboBoxShipTaxCode.TabIndex = 5
        '
        'ButtonShipTaxCode
        '
        Me.ButtonShipTaxCode.Location = New System.Drawing.Point(520, 292)
        Me.ButtonShipTaxCode.Name = "ButtonShipTaxCode"
        Me.ButtonShipTaxCode.Size = New System.Drawing.Size(170, 24)
        Me.ButtonShipTaxCode.TabIndex = 6
        Me.ButtonShipTaxCode.Text = "Set Ship Method Tax Code"
        Me.ButtonShipTaxCode.UseVisualStyleBackColor = True
        '
        'ListViewCustomers
        '
        Me.ListViewCustomers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnCustomerID, Me.ColumnEntityUseCode, Me.ColumnCodeDescription})
        Me.ListViewCustomers.FullRowSelect = True
        Me.ListViewCustomers.View = System.Windows.Forms.View.Details
        Me.ListViewCustomers.Location = New System.Drawing.Point(16, 12)
        Me.ListViewCustomers.Name = "ListViewCustomers"
        Me.ListViewCustomers.Size = New System.Drawing.Size(674, 272)
        Me.ListViewCustomers.TabIndex = 0
        Me.ListViewCustomers.UseCompatibleStateImageBehavior = False
        '
        'ComboBoxEntityUseCode
        '
        Me.ComboBoxEntityUseCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEntityUseCode.Location = New System.Drawing.Point(16, 294)
        Me.ComboBoxEntityUseCode.Name = "ComboBoxEntityUseCode"
        Me.ComboBoxEntityUseCode.Size = New System.Drawing.Size(300, 21)
        Me.ComboBoxEntityUseCode.TabIndex = 1
        '
        'ButtonEntityUseCode
        '
        Me.ButtonEntityUseCode.Location = New System.Drawing.Point(326, 292)
        Me.ButtonEntityUseCode.Name = "ButtonEntityUseCode"
        Me.ButtonEntityUseCode.Size = New System.Drawing.Size(200, 24)
        Me.ButtonEntityUseCode.TabIndex = 2
        Me.ButtonEntityUseCode.Text = "Set Entity Use Code"
        Me.ButtonEntityUseCode.UseVisualStyleBackColor = True
        '
        'CheckBoxDisableWarnings
        '
        Me.CheckBoxDisableWarnings.Location = New System.Drawing.Point(16, 16)
        Me.CheckBoxDisableWarnings.Name = "CheckBoxDisableWarnings"
        Me.CheckBoxDisableWarnings.Size = New System.Drawing.Size(300, 20)
        Me.CheckBoxDisableWarnings.TabIndex = 0
        Me.CheckBoxDisableWarnings.Text = "Disable warning messages"
        Me.CheckBoxDisableWarnings.UseVisualStyleBackColor = True
        '
        'CheckBoxEnableLogging
        '
        Me.CheckBoxEnableLogging.Location = New System.Drawing.Point(16, 42)
        Me.CheckBoxEnableLogging.Name = "CheckBoxEnableLogging"
        Me.CheckBoxEnableLogging.Size = New System.Drawing.Size(300, 20)
        Me.CheckBoxEnableLogging.TabIndex = 1
        Me.CheckBoxEnableLogging.Text = "Enable logging"
        Me.CheckBoxEnableLogging.UseVisualStyleBackColor = True
        '
        'CheckBoxAutoUpdate
        '
        Me.CheckBoxAutoUpdate.Location = New System.Drawing.Point(16, 68)
        Me.CheckBoxAutoUpdate.Name = "CheckBoxAutoUpdate"
        Me.CheckBoxAutoUpdate.Size = New System.Drawing.Size(300, 20)
        Me.CheckBoxAutoUpdate.TabIndex = 2
        Me.CheckBoxAutoUpdate.Text = "Auto update"
        Me.CheckBoxAutoUpdate.UseVisualStyleBackColor = True
        '
        'CheckBoxVerifyAddresses
        '
        Me.CheckBoxVerifyAddresses.Location = New System.Drawing.Point(16, 94)
        Me.CheckBoxVerifyAddresses.Name = "CheckBoxVerifyAddresses"
        Me.CheckBoxVerifyAddresses.Size = New System.Drawing.Size(300, 20)
        Me.CheckBoxVerifyAddresses.TabIndex = 3
        Me.CheckBoxVerifyAddresses.Text = "Always verify addresses"
        Me.CheckBoxVerifyAddresses.UseVisualStyleBackColor = True
        '
        'CheckBoxEnableDebugging
        '
        Me.CheckBoxEnableDebugging.Location = New System.Drawing.Point(16, 120)
        Me.CheckBoxEnableDebugging.Name = "CheckBoxEnableDebugging"
        Me.CheckBoxEnableDebugging.Size = New System.Drawing.Size(300, 20)
        Me.CheckBoxEnableDebugging.TabIndex = 4
        Me.CheckBoxEnableDebugging.Text = "Enable debugging"
        Me.CheckBoxEnableDebugging.UseVisualStyleBackColor = True
        '
        'ButtonSaveOptions
        '
        Me.ButtonSaveOptions.Location = New System.Drawing.Point(16, 154)
        Me.ButtonSaveOptions.Name = "ButtonSaveOptions"
        Me.ButtonSaveOptions.Size = New System.Drawing.Size(96, 24)
        Me.ButtonSaveOptions.TabIndex = 5
        Me.ButtonSaveOptions.Text = "Save"
        Me.ButtonSaveOptions.UseVisualStyleBackColor = True
        '
        'ButtonShowEventLog
        '
        Me.ButtonShowEventLog.Location = New System.Drawing.Point(16, 210)
        Me.ButtonShowEventLog.Name = "ButtonShowEventLog"
        Me.ButtonShowEventLog.Size = New System.Drawing.Size(150, 24)
        Me.ButtonShowEventLog.TabIndex = 6
        Me.ButtonShowEventLog.Text = "Local Event Log"
        Me.ButtonShowEventLog.UseVisualStyleBackColor = True
        '
        'btnShowServerEventLog
        '
        Me.btnShowServerEventLog.Location = New System.Drawing.Point(176, 210)
        Me.btnShowServerEventLog.Name = "btnShowServerEventLog"
        Me.btnShowServerEventLog.Size = New System.Drawing.Size(150, 24)
        Me.btnShowServerEventLog.TabIndex = 7
        Me.btnShowServerEventLog.Text = "Server Event Log"
        Me.btnShowServerEventLog.UseVisualStyleBackColor = True
        '
        'ColumnItemID
        '
        Me.ColumnItemID.Text = "Item"
        Me.ColumnItemID.Width = 150
        '
        'ColumnItemTaxCode
        '
        Me.ColumnItemTaxCode.Text = "Tax Code"
        Me.ColumnItemTaxCode.Width = 150
        '
        'ColumnShipMethod
        '
        Me.ColumnShipMethod.Text = "Ship Method"
        Me.ColumnShipMethod.Width = 150
        '
        'ColumnShipTaxCode
        '
        Me.ColumnShipTaxCode.Text = "Tax Code"
        Me.ColumnShipTaxCode.Width = 150
        '
        'ColumnCustomerID
        '
        Me.ColumnCustomerID.Text = "Customer"
        Me.ColumnCustomerID.Width = 150
        '
        'ColumnEntityUseCode
        '
        Me.ColumnEntityUseCode.Text = "Entity Use Code"
        Me.ColumnEntityUseCode.Width = 120
        '
        'ColumnCodeDescription
        '
        Me.ColumnCodeDescription.Text = "Description"
        Me.ColumnCodeDescription.Width = 300
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(630, 380)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(96, 24)
        Me.ButtonClose.TabIndex = 1
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'formConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(738, 416)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "formConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuration"
        Me.TabPageSage50.ResumeLayout(False)
        Me.TabPageConnection.ResumeLayout(False)
        Me.TabPageCompanyCode.ResumeLayout(False)
        Me.TabPageTaxCodes.ResumeLayout(False)
        Me.TabPageEntityUseCodes.ResumeLayout(False)
        Me.TabPageOptions.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageSage50 As System.Windows.Forms.TabPage
    Friend WithEvents TabPageConnection As System.Windows.Forms.TabPage
    Friend WithEvents TabPageCompanyCode As System.Windows.Forms.TabPage
    Friend WithEvents TabPageTaxCodes As System.Windows.Forms.TabPage
    Friend WithEvents TabPageEntityUseCodes As System.Windows.Forms.TabPage
    Friend WithEvents TabPageOptions As System.Windows.Forms.TabPage
    Friend WithEvents LabelCompanyPath As System.Windows.Forms.Label
    Friend WithEvents TextBoxCompanyPath As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
    Friend WithEvents ButtonSelectCompany As System.Windows.Forms.Button
    Friend WithEvents LabelCompanies As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCompanies As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCompanyName As System.Windows.Forms.Label
    Friend WithEvents LabelEnvironment As System.Windows.Forms.Label
    Friend WithEvents ComboBoxEnvironment As System.Windows.Forms.ComboBox
    Friend WithEvents LabelURL As System.Windows.Forms.Label
    Friend WithEvents TextBoxURL As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonAccountKey As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUsername As System.Windows.Forms.RadioButton
    Friend WithEvents LabelAccount As System.Windows.Forms.Label
    Friend WithEvents TextBoxAccount As System.Windows.Forms.TextBox
    Friend WithEvents LabelKey As System.Windows.Forms.Label
    Friend WithEvents TextBoxKey As System.Windows.Forms.TextBox
    Friend WithEvents LabelUsername As System.Windows.Forms.Label
    Friend WithEvents TextBoxUsername As System.Windows.Forms.TextBox
    Friend WithEvents LabelPassword As System.Windows.Forms.Label
    Friend WithEvents TextBoxPassword As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSaveConnection As System.Windows.Forms.Button
    Friend WithEvents ButtonTestConnection As System.Windows.Forms.Button
    Friend WithEvents LabelConnectionResult As System.Windows.Forms.Label
    Friend WithEvents LabelCompanyCodeTitle As System.Windows.Forms.Label
    Friend WithEvents LabelCompanyCode As System.Windows.Forms.Label
    Friend WithEvents ButtonChooseCompanyCode As System.Windows.Forms.Button
    Friend WithEvents ButtonLoadTaxCodes As System.Windows.Forms.Button
    Friend WithEvents LabelTaxCodeCount As System.Windows.Forms.Label
    Friend WithEvents ListViewItems As System.Windows.Forms.ListView
    Friend WithEvents ButtonItemTaxCode As System.Windows.Forms.Button
    Friend WithEvents ListViewShipMethods As System.Windows.Forms.ListView
    Friend WithEvents ComboBoxShipTaxCode As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonShipTaxCode As System.Windows.Forms.Button
    Friend WithEvents ListViewCustomers As System.Windows.Forms.ListView
    Friend WithEvents ComboBoxEntityUseCode As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonEntityUseCode As System.Windows.Forms.Button
    Friend WithEvents CheckBoxDisableWarnings As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxEnableLogging As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxVerifyAddresses As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxEnableDebugging As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonSaveOptions As System.Windows.Forms.Button
    Friend WithEvents ButtonShowEventLog As System.Windows.Forms.Button
    Friend WithEvents btnShowServerEventLog As System.Windows.Forms.Button
    Friend WithEvents ColumnItemID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnItemTaxCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnShipMethod As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnShipTaxCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnCustomerID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnEntityUseCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnCodeDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

End Class
End Namespace
