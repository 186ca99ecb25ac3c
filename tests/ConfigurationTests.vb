''' <summary>
''' The configuration dialog, driven as a user drives it.
''' </summary>
Public Class ConfigurationTests
    Inherits Fixture

    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so each test drives its own dialog
    ''' over the company copy that the fixture constructor has just made.
    ''' </summary>
    Private ReadOnly Config As New formConfiguration(New Form)

    ''' <summary>
    ''' The base constructor runs first and sets a company name. Clearing it here makes the dialog
    ''' open as if no company had been chosen, which the tab and folder tests depend on.
    ''' </summary>
    Public Sub New()
        gblSage50CompanyName = ""
        Config.Show()
    End Sub

    ''' <summary>
    ''' The fixture deletes this file before each test, so anything found here was written during
    ''' the test. It is read again on every call, so each assertion sees the file as it stands at
    ''' that moment.
    ''' </summary>
    Private Function Settings() As String
        Return File.ReadAllText(Path.Combine(Data_Path(), "AvaTax for Sage 50 US Edition (Peachtree) Data.xml"))
    End Function

    <Fact>
    Public Sub ConnectionSettingsRoundTripWithTheSecretsEncrypted()
        Config.TabControl1.SelectedIndex = 1
        Config.TextBoxAccount.Text = Account
        Config.TextBoxKey.Text = LicenceKey
        Config.TextBoxUsername.Text = "admin@harborlane.example"
        Config.TextBoxPassword.Text = "Tide-Pool-42"
        ' The click both reports the connection and saves the entered settings, because the
        ' assertions that follow read the saved file rather than the dialog.
        Config.ButtonTestConnection.PerformClick()
        Assert.Equal("Connected to AvaTax stand-in 1.0, authenticated.", Config.LabelConnectionResult.Text)
        ' The account number is stored in plain text, while the licence key and password must not
        ' appear in the file as typed.
        Assert.Contains("<Account>2000134479</Account>", Settings())
        Assert.DoesNotContain(LicenceKey, Settings())
        Assert.DoesNotContain("Tide-Pool-42", Settings())
        ' Emptying the globals before reloading proves that the key and password come back from
        ' the file by decryption, not from values left in memory.
        gblAvalaraKey = ""
        gblAvalaraPassword = ""
        ReadXMLGeneralData()
        Assert.Equal(LicenceKey, gblAvalaraKey)
        Assert.Equal("Tide-Pool-42", gblAvalaraPassword)
        ' A wrong key still produces a result line, and its ending is what tells the authenticated
        ' case from the failed one.
        Config.TextBoxKey.Text = "0000"
        Config.ButtonTestConnection.PerformClick()
        Assert.EndsWith("not authenticated.", Config.LabelConnectionResult.Text)
        ' A password that does not decrypt is reported, and the file is written again whole.
        File.WriteAllText(Path.Combine(Data_Path(), "AvaTax for Sage 50 US Edition (Peachtree) Data.xml"), Text.RegularExpressions.Regex.Replace(Settings(), "<Password>\w*</Password>", "<Password>ZZ</Password>"))
        ' Exactly one message is shown for the password that cannot be read, and the account line
        ' survives the rewrite.
        Assert.Single(ClosingDialogs(Sub() ReadXMLGeneralData()))
        Assert.Contains("<Account>2000134479</Account>", Settings())
        ' The second load shows no message, so the rewrite replaced the unreadable password with a
        ' value that loads cleanly.
        Assert.Empty(ClosingDialogs(Sub() ReadXMLGeneralData()))
    End Sub

    <Fact>
    Public Sub CompanyFolderIsReadAndChosen()
        ' PTVersion is zeroed so that the value checked at the end can only come from the folder
        ' selection.
        PTVersion = 0
        ' The parent temp folder is not a company, so selecting it shows at least one message and
        ' leaves the company name empty.
        Assert.NotEmpty(ClosingDialogs(Sub()
                                           Config.TextBoxCompanyPath.Text = Folder
                                           Config.ButtonSelectCompany.PerformClick()
                                       End Sub))
        Assert.Equal("", gblSage50CompanyName)
        Config.TextBoxCompanyPath.Text = Company
        Config.ButtonSelectCompany.PerformClick()
        Assert.Equal("Harbor Lane Supply Co.", gblSage50CompanyName)
        ' Selecting the real company folder sets both the name and the version, and saves the
        ' folder path with its selected flag.
        Assert.Equal(24, PTVersion)
        Assert.Contains("<Path>" & Company & "</Path>", Settings())
        Assert.Contains("<Selected>True</Selected>", Settings())
    End Sub

    <Fact>
    Public Sub LaterTabsWaitForTheSage50Company()
        ' With no company name set, moving to tab 3 shows one message and the selection is put
        ' back to tab 0.
        Dim shown As List(Of String) = ClosingDialogs(Sub() Config.TabControl1.SelectedIndex = 3)
        Assert.Single(shown)
        Assert.Equal(0, Config.TabControl1.SelectedIndex)
        ' Setting the global name alone, with no folder selection, is enough for the same tab to
        ' stay selected.
        gblSage50CompanyName = "Harbor Lane Supply Co."
        Config.TabControl1.SelectedIndex = 3
        Assert.Equal(3, Config.TabControl1.SelectedIndex)
    End Sub

    <Fact>
    Public Sub TaxCodeListIsLoadedSavedAndCounted()
        gblSage50CompanyName = "Harbor Lane Supply Co."
        Config.TabControl1.SelectedIndex = 3
        ' Loading fills seven records. The count is then zeroed and the list re-read from the
        ' settings file, so a second seven proves the list was saved, and FR as the first record
        ' shows the order read back.
        Config.ButtonLoadTaxCodes.PerformClick()
        Assert.Equal(7, gblNumberOfAvaTaxTaxCodeRecords)
        gblNumberOfAvaTaxTaxCodeRecords = 0
        ReadXMLTaxCodes()
        Assert.Equal(7, gblNumberOfAvaTaxTaxCodeRecords)
        Assert.Equal("FR", gblAvaTaxTaxCodes(0).TaxCode)
    End Sub

    <Fact>
    Public Sub TurningLoggingOnCreatesTheEventLog()
        ' The fixture resets gblEventLogging but not gblLocalEventLog, so the log is cleared first
        ' to show that saving the options creates it, and both are cleared at the end for the next
        ' test.
        gblLocalEventLog = Nothing
        Config.TabControl1.SelectedIndex = 5
        Config.CheckBoxEnableLogging.Checked = True
        Config.ButtonSaveOptions.PerformClick()
        Assert.True(gblEventLogging)
        ' A Ping gives the log an entry, after which the log file is expected in the company
        ' folder under the event-log name.
        gblLocalClient.Ping()
        Assert.True(File.Exists(Path.Combine(Company, gblEventLogName & ".xml")))
        gblEventLogging = False
        gblLocalEventLog = Nothing
    End Sub

    <Fact>
    Public Sub AutoUpdateKeepsWatchingTheCompanyFolderOnceTheMainWindowIsUp()
        Config.TabControl1.SelectedIndex = 5
        Config.CheckBoxAutoUpdate.Checked = True
        Config.ButtonSaveOptions.PerformClick()
        Dim main As FormMain = Nothing
        ' Building FormMain opens modal messages, which are closed here. The company path is set
        ' again before Show, so the watcher picks up that folder.
        ClosingDialogs(Sub() main = New FormMain)
        gblSage50CompanyPath = Company
        main.Show()
        Assert.True(main.Fsw.EnableRaisingEvents)
        Assert.Equal(Company, main.Fsw.Path)
        ' The fixture does not reset gblAutoUpdate, so it is turned off here for the tests that
        ' follow.
        gblAutoUpdate = False
    End Sub

    <Fact>
    Public Sub ItemTaxCodeDialogKeepsTheItemsCodeWhenTheListIsNotInOrder()
        ' NT is last in a list that is not sorted, and the only item record points at it, so the
        ' dialog has to find the code by value rather than by position.
        gblAvaTaxTaxCodes = {New AvaTaxTaxCode With {.TaxCode = "P0000000"}, New AvaTaxTaxCode With {.TaxCode = "FR"}, New AvaTaxTaxCode With {.TaxCode = "NT"}}
        gblNumberOfAvaTaxTaxCodeRecords = 3
        gblItemTaxCodes = {New ItemTaxCode With {.ItemID = "TROWEL", .TaxCode = "NT"}}
        gblNumberOfItemTaxCodeRecords = 1
        gblSelectedItemTaxCode = 0
        Dim dialog As New FrmItemTaxCode
        dialog.Show()
        Assert.Equal("NT", dialog.lvItemTaxCode.SelectedItems(0).Text)
        dialog.buttonOK.PerformClick()
        Assert.Equal("NT", gblItemTaxCodes(0).TaxCode)
    End Sub

End Class
