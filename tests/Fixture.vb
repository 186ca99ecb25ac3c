Imports Avalara.AvaTax.RestClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts from a fresh copy of the sample Sage 50 company and a fresh AvaTax stand-in
''' data file, with the program's globals set as the configuration would set them.
''' </summary>
Public MustInherit Class Fixture
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "AppTests-" & Guid.NewGuid.ToString("N"))
    Protected ReadOnly Company As String = Path.Combine(Folder, "Company")
    Friend ReadOnly ASR As New AccountingSoftwareRoutines
    Protected Const Account As String = "2000134479"
    Protected Const LicenceKey As String = "9A7C2E41B5D3F608"

    Protected Sub New()
        Dim sample As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "PawCom2", "SampleCompany")
        Directory.CreateDirectory(Company)
        For Each file As String In Directory.GetFiles(sample)
            IO.File.Copy(file, Path.Combine(Company, Path.GetFileName(file)))
        Next
        Environment.SetEnvironmentVariable("AVATAX_STANDIN_DATA", Path.Combine(Folder, "AvaTaxData.xml"))
        File.Delete(Path.Combine(Data_Path(), "AvaTax for Sage 50 US Edition (Peachtree) Data.xml"))
        gblSage50CompanyPath = Company
        gblSage50CompanyName = "Harbor Lane Supply Co."
        gblSage50CompanyCode = "HARBORLANE"
        PTVersion = PawCom2.PublicDefinitions.PeachtreeVersion(Company)
        gblDisableWarningMessages = True
        gblEventLogging = False
        gblIgnoreError4 = False
        gblAlwaysVerifyAddresses = False
        gblNumberOfItemTaxCodeRecords = 0
        gblNumberOfCustomerRecords = 0
        gblNumberOfCompanyLookupRecords = 0
        gblDevelopmentMode = False
        gblTransactions.Clear()
        gblAvalaraSecurityMethod = "AccountKey"
        gblAvalaraAccount = Account
        gblAvalaraKey = LicenceKey
        gblAvalaraURL = ""
        gblLocalClient = Nothing
        AvalaraOperations.InitializeClientService()
    End Sub

    ''' <summary>
    ''' The open period's documents as FrmSelectTransaction lists them, by reference.
    ''' </summary>
    Protected Function Documents() As Dictionary(Of String, TransactionModel)
        Dim start, finish As Date
        GetDateRange(start, finish)
        Return ASR.GetTransactions(start, finish, "All").ToDictionary(Function(t) t.code.Split(":"c)(1))
    End Function

    ''' <summary>
    ''' Chooses a document as FrmSelectTransaction's OK does, adding it to gblTransactions.
    ''' </summary>
    Protected Function Choose(Document As TransactionModel) As Transaction
        Dim parts() As String = Document.referenceCode.Split(":"c)
        Dim chosen As New Transaction With {.MyType = parts(2), .TrxDate = CStr(Document.date), .Reference = Document.code.Split(":"c)(1),
            .Amount = CDbl(Document.totalAmount), .Tax = CDbl(Document.totalTax), .MyStatus = "New", .NRecord = CInt(parts(0)),
            .CustomerIndex = CInt(parts(1)), .DocType = Document.code, .RestID = "", .ExemptionNo = Document.exemptNo,
            .CustomerID = Document.customerCode, .SalesRepID = Document.salespersonCode, .CustomerPO = Document.purchaseOrderNo}
        gblTransactions.Add(chosen)
        Return chosen
    End Function

    ''' <summary>
    ''' A field of a record of one of the company's data files, found by another field's value.
    ''' </summary>
    Protected Function Field(File As String, KeyField As String, KeyValue As String, Wanted As String) As String
        Dim lines() As String = IO.File.ReadAllLines(Path.Combine(Company, File))
        Dim names As List(Of String) = lines(0).Split(ControlChars.Tab).ToList
        For Each line As String In lines.Skip(1)
            Dim values() As String = line.Split(ControlChars.Tab)
            If values(names.IndexOf(KeyField)) = KeyValue Then Return values(names.IndexOf(Wanted))
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs an action that opens modal forms, closing each one as it opens; returns their texts.
    ''' </summary>
    Protected Shared Function ClosingDialogs(Action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each open As Form In Application.OpenForms.Cast(Of Form).ToList
                                        If open.Modal Then
                                            seen.Add(open.Text & ": " & String.Join(" | ", open.Controls.Cast(Of Control).Select(Function(c) If(TypeOf c Is ListView,
                                                String.Join(" ", CType(c, ListView).Items.Cast(Of ListViewItem).SelectMany(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem)).Select(Function(t) t.Text)), c.Text))))
                                            open.Close()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        Try
            Action()
        Finally
            closer.Stop()
            closer.Dispose()
        End Try
        Return seen
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        gblLocalClient = Nothing
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToList
            open.Dispose()
        Next
        ' A form that sets FormMain.Cursor creates FormMain's default instance, which only the
        ' running program would close: it is disposed here, before its finalizer could run.
        Dim forms As Object = GetType(FormMain).Assembly.GetType("My.MyProject").GetProperty("Forms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim mainForm As Reflection.FieldInfo = forms.GetType().GetField("m_FormMain")
        If mainForm.GetValue(forms) IsNot Nothing Then
            CType(mainForm.GetValue(forms), Form).Dispose()
            mainForm.SetValue(forms, Nothing)
        End If
        Try
            Directory.Delete(Folder, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
