Imports System.Collections.Generic
Imports System.Data
Imports System.DateTime
Imports System.Windows.Forms
Imports Avalara.AvaTax.RestClient
Imports PawCom2.PublicDefinitions
Imports PawCom2

Namespace AvaTax_for_Sage_50
Class AccountingSoftwareRoutines

    ''' <summary>
    ''' Supplies the data file names for every method. The address methods that open "Address.dat"
    ''' by literal name do not use it.
    ''' </summary>
    Private _ptf As ptf = New ptf 'a type that contains all the names of the files used in the .dat files
    Public Property Ptf As ptf
        Get
            Return _ptf
        End Get
        Set(value As ptf)
            _ptf = value
        End Set
    End Property

    Private ReadOnly bts As bts = New bts
    Private ReadOnly _data As DataTable = New DataTable("Lines")

    ''' <summary>
    ''' Builds an array of customer's
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub BuildCustomerEntityUseCodes()

        Dim myBtrieve As New Btrieve
        Dim myCustomers As New PawCom2.Customers
        Dim Status As Integer
        Dim i As Integer
        i = 0

        'open the customers data file and make an array of customer id's
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.Customer, -2S)
        If Status = bts.OK Then
            myCustomers.Initialize(myBtrieve.ThreadIndex)
            ' The array is sized to the record count, and gblNumberOfCustomerRecords holds how
            ' many entries were actually filled. That count is 0 when the file cannot be opened.
            ' Callers should loop to the count, not to the array length.
            ReDim gblCustomers(myBtrieve.NumberOfRecords - 1)
            'read the first record 
            Status = myBtrieve.btGetFirst(0, 0)
            Do Until Not Status = bts.OK
                gblCustomers(i).CustomerID = myCustomers.CustomerID
                ' Every customer starts with an empty entity use code and description.
                gblCustomers(i).EntityUseCode = ""
                gblCustomers(i).CodeDescription = ""
                i = i + 1
                'read the next record
                Status = myBtrieve.btGetNext(0, 0)
            Loop
            myBtrieve.btClose()
        End If
        gblNumberOfCustomerRecords = i

    End Sub

    Friend Sub BuildTaxCodeItems()

        Dim myBtrieve As New Btrieve
        Dim myLineItems As New LineItems
        Dim Status As Integer
        Dim i As Integer
        i = 0

        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.LineItem, -2S)
        If Status = bts.OK Then
            myLineItems.Initialize(myBtrieve.ThreadIndex)
            ' The array is sized to every item, but only active items whose ItemClass is not 2 are
            ' stored. Entries past gblNumberOfItemTaxCodeRecords keep default values, and every
            ' stored TaxCode starts as an empty string.
            ReDim gblItemTaxCodes(myBtrieve.NumberOfRecords - 1)
            Status = myBtrieve.btGetFirst(0, 0)
            Do Until Not Status = bts.OK
                If Not myLineItems.ItemClass = 2 And Not myLineItems.Inactive Then
                    gblItemTaxCodes(i).ItemID = myLineItems.ItemID
                    gblItemTaxCodes(i).TaxCode = ""
                    i = i + 1
                End If
                Status = myBtrieve.btGetNext(0, 0)
            Loop
            myBtrieve.btClose()
        End If
        gblNumberOfItemTaxCodeRecords = i
    End Sub

    ''' <summary>
    ''' Sets gblTotalAmount from the header and gblTotalTax from the first TrxType 5 row of
    ''' gblSelectedTransaction. Both are reset to 0 first, so a file, header or tax row that cannot
    ''' be found leaves 0.
    ''' </summary>
    Friend Sub GetAmountAndTax()
        Dim myBtrieve As New Btrieve
        Dim myBtrieve2 As New Btrieve
        Dim myJrnlHdr As New JrnlHdr
        Dim myJrnlRow As New JrnlRow
        Dim Status As Integer

        'set defaults
        gblTotalAmount = 0
        gblTotalTax = 0
        'open the JrnlHdr.dat and JrnlRow.dat data files
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlHdr, -2S)
        If Status = bts.OK Then
            'open the JrnlRow.dat file
            Status = myBtrieve2.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlRow, -2S)
            If Status = bts.OK Then
                'initialize the objects
                myJrnlHdr.Initialize(myBtrieve.ThreadIndex)
                myJrnlRow.Initialize(myBtrieve2.ThreadIndex)

                'read the journal header record.  We just need the amount.
                myBtrieve.SetKeyInt32(gblSelectedTransaction.NRecord, 0)
                Status = myBtrieve.btGetEqual(1, 0)
                If Status = bts.OK Then
                    gblTotalAmount = myJrnlHdr.Amount
                End If

                'now read all the transaction journal row (header and line item) records for this nRecord.
                myBtrieve2.SetKeyInt32(gblSelectedTransaction.NRecord, 0)
                Status = myBtrieve2.btGetGreaterThanOrEqual(0, 0)
                Dim GotTax As Boolean = False
                ' Only the first tax row is used. The sign is flipped, so a stored -7.25 gives
                ' 7.25.
                Do Until GotTax
                    'if we don't get a record or the Nrecord changes then tax was not found.
                    If Status = bts.OK And myJrnlRow.NRecord = gblSelectedTransaction.NRecord Then
                        'see if it is a tax line.
                        If myJrnlRow.TrxType = 5 Then
                            'found it. Set the return value
                            gblTotalTax = 0 - myJrnlRow.Amount
                            GotTax = True
                        Else
                            'get next record
                            Status = myBtrieve2.btGetNext(0, 0)
                        End If
                    Else    'no more records or new NRecord
                        GotTax = True   'so that we exit loop
                    End If
                Loop
                'close the data files 
                myBtrieve.btClose()
                myBtrieve2.btClose()
            Else
                myBtrieve.btClose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gets the Bill to customer name
    ''' </summary>
    ''' <param name="CustomerIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetCustomerName(CustomerIndex As Integer) As String

        Dim myBtrieve As New Btrieve
        Dim myCustomers As New PawCom2.Customers

        Dim CustomerName As String
        myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.Customer, -2S)
        myCustomers.Initialize(myBtrieve.ThreadIndex)

        myBtrieve.SetKeyInt32(CustomerIndex, 0)
        ' Customers are looked up by index on key 4. Any status but OK returns an empty name.
        If myBtrieve.btGetEqual(4, 0) <> bts.OK Then
            CustomerName = ""
        Else
            CustomerName = myCustomers.CustomerBillToName
        End If
        myBtrieve.btClose()

        Return CustomerName
    End Function

    ''' <summary>
    ''' finds the current period start and end dates
    ''' </summary>
    ''' <param name="StartDate"></param>
    ''' <param name="EndDate"></param>
    ''' <returns>Returns false if something goes wrong</returns>
    Friend Function GetCurrentDates(ByRef StartDate As Date, ByRef EndDate As Date) As Boolean

        Dim myBtrieve As New Btrieve
        Dim myGeneralDetail As New GeneralData
        Dim Status As Integer
        ' On a false result both dates stay Nothing, which for a Date is its default value.
        StartDate = Nothing
        EndDate = Nothing

        If gblSage50CompanyPath = "" Then
            Return False
        End If

        'open the general.dat file and find the current period start and end date
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.General, 0)
        If Status = bts.OK Then
            myGeneralDetail.Initialize(myBtrieve.ThreadIndex)
            ' The period dates live in the General record keyed by int16 4 on key 0. GetPeriod
            ' reads the same record.
            myBtrieve.SetKeyInt16(4, 0)
            Status = myBtrieve.btGetEqual(0, 0)
            If Status = bts.OK Then

                Dim CurrentPeriod As Short = myGeneralDetail.CurrentPeriod
                StartDate = myGeneralDetail.PeriodStartDate(CurrentPeriod)
                EndDate = myGeneralDetail.PeriodEndDate(CurrentPeriod)
                GetCurrentDates = True
            Else
                GetCurrentDates = False
            End If
        Else
            GetCurrentDates = False
        End If

        myBtrieve.btClose()

    End Function

    ''' <summary>
    ''' Determines the Sage 50 period number of the given date.  If it cannot find it then return the next period
    ''' </summary>
    ''' <param name="myDate"></param>
    ''' <returns></returns>
    Friend Function GetPeriod(myDate As Date, PeriodToUseIfError As Integer) As Short
        Dim myBtrieve As New Btrieve
        Dim myGeneralData As New GeneralData
        ' Scans periods 15 to 41 for one containing myDate. A date later than every period end
        ' returns the period with the latest end date. A date before all periods, or a failed
        ' General record read, returns 0. PeriodToUseIfError is used only when General.dat cannot
        ' be opened.
        GetPeriod = 0
        Dim Status As Integer
        Dim LastDate As Date
        Dim PeriodNumberOfLastDate As Integer

        'First make sure a company path has been entered
        If gblSage50CompanyPath = "" Then
            GetPeriod = 0
            Exit Function
        End If

        'Open the General.dat file and get the General Data record
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.General, 0)
        If Status = bts.OK Then
            myGeneralData.Initialize(myBtrieve.ThreadIndex)
            myBtrieve.SetKeyInt16(4, 0)
            Status = myBtrieve.btGetEqual(0, 0)
            If Status = bts.OK Then
                'look through all the periods and try to find the one containing the myDate.
                ' If we don't find it then return the current period.
                LastDate = myGeneralData.PeriodEndDate(0)
                PeriodNumberOfLastDate = 0

                For i As Short = 15 To 41
                    ' Both ends of a period are inclusive. If periods overlap, the
                    ' highest-numbered match wins because the scan does not stop.
                    If myGeneralData.PeriodStartDate(i) <= myDate And myGeneralData.PeriodEndDate(i) >= myDate Then
                        GetPeriod = i
                    End If
                    ' Strictly greater, so when two periods share the latest end date the earlier
                    ' period number is kept.
                    If myGeneralData.PeriodEndDate(i) > LastDate Then
                        LastDate = myGeneralData.PeriodEndDate(i)
                        PeriodNumberOfLastDate = i
                    End If
                Next
            End If
            If myDate > LastDate Then
                GetPeriod = CShort(PeriodNumberOfLastDate)
            End If
        Else
            GetPeriod = CShort(PeriodToUseIfError)
        End If
        myBtrieve.btClose()
    End Function

    ''' <summary>
    ''' Gets the Sales Rep ID from the Employee data file
    ''' </summary>
    ''' <param name="EmployeeIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetSalesRep(EmployeeIndex As Integer) As String

        ' An index of 0 means no sales rep. An empty string also comes back when the employee file
        ' or record cannot be read.
        If EmployeeIndex = 0 Then  'if no sales rep then return empty string 
            Return ""
        End If

        Dim myBtrieve As New Btrieve
        Dim myEmployee As New Employees

        Dim SalesRep As String = ""
        'open the employee data file and read the Employee ID
        If myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.Employee, -2S) = bts.OK Then
            myEmployee.Initialize(myBtrieve.ThreadIndex)
            myBtrieve.SetKeyInt32(EmployeeIndex, 0)
            If myBtrieve.btGetEqual(4, 0) = bts.OK Then
                SalesRep = myEmployee.EmployeeID
            End If
            myBtrieve.btClose()
        End If
        Return SalesRep
    End Function

    ''' <summary>
    ''' Get a transaction's bill to address
    ''' </summary>
    ''' <param name="NRecord"></param>
    ''' <returns></returns>
    Friend Function GetBillToAddress(NRecord As Integer) As AddressLocationInfo
        Dim myBtrieve As New Btrieve
        Dim myJrnlHdr As New JrnlHdr

        'open the JrnlHdr.dat data file
        Dim Status As Integer = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlHdr, -2S)
        ' Returns Nothing after a warning when the header cannot be read, so callers must check
        ' for Nothing before use.
        If Status <> bts.OK Then
            WarningMsgBox("Could not open JrnlHdr.dat file.  Status = " & Status)
            Return Nothing
        End If

        'read the Journal Hdr record for this transaction
        myJrnlHdr.Initialize(myBtrieve.ThreadIndex)
        myBtrieve.SetKeyInt32(NRecord, 0)
        Status = myBtrieve.btGetEqual(1, 0)
        If Status <> bts.OK Then
            WarningMsgBox("Could not find Sage50 record for a transaction")
            Return Nothing
        End If

        'fill the AvaTax BillTo address object with the Sage50 Journal Hdr's "Name To Use", and the Sold To Address Fields
        Dim myAvaTaxAddress As AddressLocationInfo = New AddressLocationInfo
        ' For JournalID 1 (gen journal) the address comes from the header's own fields. Otherwise
        ' it comes from the first Address.dat entry of the customer in IDNumber. That customer
        ' must have at least one address, because an empty list makes index 0 throw
        ' ArgumentOutOfRangeException.
        If myJrnlHdr.JournalID = 1 Then   'gen journal
            'use the gen journal address field
            With myAvaTaxAddress
                .line1 = myJrnlHdr.Name
                .line2 = myJrnlHdr.Address1
                .line3 = myJrnlHdr.Address2
                .city = myJrnlHdr.City
                .region = myJrnlHdr.State
                .postalCode = myJrnlHdr.Zipcode
                .country = myJrnlHdr.Country
            End With
        Else
            'use Sage50's customer bill to address
            Dim SoldToCustomerNumber As Integer = myJrnlHdr.IDNumber
            Dim SoldToAddress = GetSage50CustomerAddresses(SoldToCustomerNumber)
            With myAvaTaxAddress
                .line1 = SoldToAddress(0).Name
                .line2 = SoldToAddress(0).Address1
                .line3 = SoldToAddress(0).Address2
                .city = SoldToAddress(0).City
                .region = SoldToAddress(0).State
                .postalCode = SoldToAddress(0).Zipcode
                .country = SoldToAddress(0).Country
            End With
        End If

        'make sure we don't send a space for the country.  
        If myAvaTaxAddress.country = "" Then myAvaTaxAddress.country = "USA"
        'return the filled address object
        Return myAvaTaxAddress
    End Function

    ''' <summary>
    ''' Get the company ship from address for sales tax purposes
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetShipFromAddress() As AddressLocationInfo
        Dim myBtrieve As New Btrieve
        Dim myCompanyInfo As New CompanyInformation

        'initialize an empty SalesTaxAddress structure
        Dim myAvaTaxAddress As New AddressLocationInfo
        With myAvaTaxAddress
            .line1 = ""
            .line2 = ""
            .line3 = ""
            .city = ""
            .region = ""
            .postalCode = ""
            .country = ""
        End With

        'open the CompanyInfor data file
        'Get the company data information from the Sage 50 company
        ' Fill the myAvaTaxAddress
        Dim Status As Integer = myBtrieve.btOpen(gblSage50CompanyPath & "\" & _ptf.CompanyInformation, -2S)
        If Status = bts.OK Then
            myCompanyInfo.Initialize(myBtrieve.ThreadIndex)
            ' Company information is read as the physically first record of its file, with no key.
            Status = myBtrieve.btStepFirst(0)
            If Status = bts.OK Then
                With myAvaTaxAddress
                    .line1 = myCompanyInfo.CompanyName
                    .line2 = myCompanyInfo.Address1
                    .line3 = myCompanyInfo.Address2
                    .city = myCompanyInfo.City
                    .region = myCompanyInfo.State
                    .postalCode = myCompanyInfo.Zipcode
                    .country = myCompanyInfo.Country
                End With
            End If
        End If
        myBtrieve.btClose()

        ' Return information
        Return myAvaTaxAddress
    End Function

    ''' <summary>
    ''' Gets the list of ship methods.
    ''' Gives the global variable gblShipOptions all the ship methods
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub GetShipMethods()
        Dim myBtrieve As New Btrieve
        Dim myDefaultShipMethod As New DefaultShipMethod

        'open the Sage50 General file, and get the ship methods into the option table.
        If gblSage50CompanyPath = "" Then
            Exit Sub
        End If

        'open the general.dat file
        If myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.General, -2S) <> bts.OK Then Exit Sub

        myDefaultShipMethod.Initialize(myBtrieve.ThreadIndex)
        ' The ten ship method names are stored in the General record keyed by int16 7.
        ' Descriptions 1 to 10 go into gblShipOptions(0) to gblShipOptions(9), so that array must
        ' hold at least ten entries. Their TaxCode fields are not touched.
        myBtrieve.SetKeyInt16(7, 0)
        If myBtrieve.btGetEqual(0, 0) = bts.OK Then

            'loop through the 10 ship methods and return the names
            Dim i As Short
            For i = 1 To 10
                gblShipOptions(i - 1).ShipMethod = myDefaultShipMethod.Description(i)

            Next
        End If
        myBtrieve.btClose()

    End Sub

    ''' <summary>
    ''' Get the ship to address
    ''' </summary>
    ''' <param name="NRecord"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetShipToAddress(NRecord As Integer) As AddressLocationInfo

        Dim myBtrieve As New Btrieve
        Dim myJrnlHdr As New JrnlHdr

        'open the JrnlHdr.dat data file
        Dim Status As Integer = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlHdr, -2S)
        If Status <> bts.OK Then
            WarningMsgBox("Could not open JrnlHdr.dat file.  Status = " & Status)
            Return Nothing
        End If

        'read the Journal Hdr record for this transaction
        myJrnlHdr.Initialize(myBtrieve.ThreadIndex)
        myBtrieve.SetKeyInt32(NRecord, 0)
        Status = myBtrieve.btGetEqual(1, 0)
        If Status <> bts.OK Then
            WarningMsgBox("Could not find Sage50 record for a transaction")
            Return Nothing
        End If

        'fill the AvaTax Ship To address object with the Sage50 Journal Hdr's "ship-to" address
        Dim myAvaTaxAddress As AddressLocationInfo = New AddressLocationInfo
        ' Gen journal headers return their own address without the "USA" country default applied
        ' on the customer branch.
        If myJrnlHdr.JournalID = 1 Then
            ' get the gen journal address field
            With myAvaTaxAddress
                .line1 = myJrnlHdr.Name
                .line2 = myJrnlHdr.Address1
                .line3 = myJrnlHdr.Address2
                .city = myJrnlHdr.City
                .region = myJrnlHdr.State
                .postalCode = myJrnlHdr.Zipcode
                .country = myJrnlHdr.Country
            End With
        Else
            ' get Sage50's customer's ship-to & bill-to address record
            With myAvaTaxAddress
                .line1 = myJrnlHdr.ShipToName
                .line2 = myJrnlHdr.ShipToAddress1
                .line3 = myJrnlHdr.ShipToAddress2
                .city = myJrnlHdr.ShipToCity
                .region = myJrnlHdr.ShipToState
                .postalCode = myJrnlHdr.ShipToZipcode
                .country = myJrnlHdr.ShipToCountry
                ' The ship-to counts as empty when every field except the name is empty. In that
                ' case the name is also replaced with the sold-to name.
                If .line2 = "" And .line3 = "" And .city = "" And .region = "" And .postalCode = "" And .country = "" Then
                    'shipto is empty so use sold to address
                    Dim SoldToCustomerNumber As Integer = myJrnlHdr.IDNumber
                    Dim SoldToAddress = GetSage50CustomerAddresses(SoldToCustomerNumber)
                    .line1 = SoldToAddress(0).Name
                    .line2 = SoldToAddress(0).Address1
                    .line3 = SoldToAddress(0).Address2
                    .city = SoldToAddress(0).City
                    .region = SoldToAddress(0).State
                    .postalCode = SoldToAddress(0).Zipcode
                    .country = SoldToAddress(0).Country
                End If
                'make sure we don't send a space for the country.  
                If .country = "" Then .country = "USA"
            End With
        End If
        Return myAvaTaxAddress

    End Function

    ''' <summary>
    ''' Get the index of the tax account
    ''' </summary>
    ''' <param name="SalesTaxCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetTaxAccountIndex(SalesTaxCode As String) As Integer
        'makes reads the Tax Authority code object
        Dim myBtrieve As New Btrieve
        Dim myTaxAuthority As New TaxAuthority
        Dim TaxAccount As String = String.Empty
        Dim AccountFound As Integer = 0
        'reads the Tax Code file to find the correct Tax Account name
        Dim myBtrieve2 As New Btrieve
        Dim mySalesTaxCode As New PawCom2.SalesTaxCode

        If myBtrieve2.btOpen(gblSage50CompanyPath & "\" & Ptf.SalesTaxCode, -2S) = bts.OK Then
            mySalesTaxCode.Initialize(myBtrieve2.ThreadIndex)
            ' Tax codes are looked up as null-terminated strings whose length includes the
            ' terminator, so "AVATAX" is sent as 7 characters.
            myBtrieve2.SetKeyString(SalesTaxCode & ChrW(0), CShort(SalesTaxCode.Length + 1), 0)
            If myBtrieve2.btGetEqual(0, 0) = bts.OK Then
                ' A code is accepted only with exactly one authority, in slot 1. A code with
                ' anything in slot 2 is refused even when slot 1 is filled.
                If mySalesTaxCode.Authority(2) <> "" Then
                    AccountFound = -3   'tax code cannot have 2 tax authorities
                ElseIf mySalesTaxCode.Authority(1) = "" Then
                    AccountFound = -2   'tax code must have an authority
                Else
                    TaxAccount = mySalesTaxCode.Authority(1)
                End If
            Else
                AccountFound = -5   'Could not find tax code in validated file
            End If
        Else
            AccountFound = -4   'Could not access validated file
        End If
        myBtrieve2.btClose()

        ' Result codes: -1 when the TaxAuthority file cannot be opened, -2 when the code has no
        ' authority or that authority is not in the TaxAuthority file, -3 when there is a second
        ' authority, -4 when the tax code file cannot be opened, and -5 when the code is not
        ' found. Zero or more is the chart account index.
        If AccountFound < 0 Then
            Return AccountFound
        End If

        ' opens the tax account data file
        If myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.TaxAuthority, -2S) = bts.OK Then

            myTaxAuthority.Initialize(myBtrieve.ThreadIndex)
            'finds the account number and if it exists
            myBtrieve.SetKeyString(TaxAccount & ChrW(0), CShort(TaxAccount.Length + 1), 0) 'this sets the string of the ID to the search string
            If myBtrieve.btGetEqual(0, 0) = bts.OK Then
                AccountFound = myTaxAuthority.AccountIndex
            Else
                AccountFound = -2   'Could not find Authority in Sage 50 TaxAuthority file
            End If

            myBtrieve.btClose()
            Return AccountFound
        Else
            Return -1   'Could not open tax authority file.
        End If
    End Function


    ''' <summary>
    ''' This returns a list of Line Items from a single Journal Header Half-record (identified by its NRecord number).  .
    ''' </summary>
    ''' <param name="NRecord"></param>
    ''' <returns></returns>
    Friend Function GetTransactionLines(NRecord As Integer) As List(Of LineItemModel)

        Dim myBtrieve As New Btrieve
        Dim myJournalHdr As New JrnlHdr
        Dim myBtrieve2 As New Btrieve
        Dim myJournalRows As New JrnlRow
        Dim myBtrieve3 As New Btrieve
        Dim myLineItems As New LineItems
        Dim myBtrieve4 As New Btrieve
        Dim myChart As New Chart

        Dim Status As Integer = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlHdr, 0)
        If Status <> bts.OK Then
            WarningMsgBox("Could not access Sage50 company JrnlHdr file.  Computation aborted." & vbNewLine & "Status = " & Status)
            Return Nothing
        End If
        Status = myBtrieve2.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlRow, -2S)
        If Status <> bts.OK Then
            WarningMsgBox("Could not access Sage50 company JrnlRow file.  Computation aborted." & vbNewLine & "Status = " & Status)
            myBtrieve.btClose()
            Return Nothing
        End If
        Status = myBtrieve3.btOpen(gblSage50CompanyPath & "\" & Ptf.LineItem, -2S)
        If Status <> bts.OK Then
            WarningMsgBox("Could not access Sage50 company LineItem file.  Computation aborted." & vbNewLine & "Status = " & Status)
            myBtrieve2.btClose()
            myBtrieve.btClose()
            Return Nothing
        End If
        Status = myBtrieve4.btOpen(gblSage50CompanyPath & "\" & Ptf.Chart, -2S)
        If Status <> bts.OK Then
            WarningMsgBox("Could not access Sage50 company Chart file.  Computation aborted." & vbNewLine & "Status = " & Status)
            myBtrieve3.btClose()
            myBtrieve2.btClose()
            myBtrieve.btClose()
            Return Nothing
        End If
        'Create objects from the data files
        myJournalHdr.Initialize(myBtrieve.ThreadIndex)
        myJournalRows.Initialize(myBtrieve2.ThreadIndex)
        myLineItems.Initialize(myBtrieve3.ThreadIndex)
        myChart.Initialize(myBtrieve4.ThreadIndex)
        ' PTVersion is set here, and GetTransactions and UpdateSage50Tax read it. It decides
        ' whether amounts live in Amount or Extension.
        PTVersion = PeachtreeVersion(gblSage50CompanyPath)

        'since the header record comes before the detail reocrds then
        'we can read the header record first to get the per-transaction properties.
        myBtrieve.SetKeyInt32(NRecord, 0)
        myBtrieve.btGetEqual(1, 0)

        'Peachtree doesn't have a "nrecord-trxtype" segmented key in PR file, so we must read all PR transaction detail for the current nrecord
        'then only extract line item detail for the selected document, not for payments of vouchers.
        'So we must use the segmented key on the first two segments of the default segmented key
        'as efficient work around.
        myBtrieve2.SetKeyInt32(NRecord, 0)
        ' JrnlRow key 1 starts with NRecord (int32 at offset 0) and an int16 at offset 4 set to 1.
        ' Greater-or-equal on it positions at this document's rows, and the loop stops at the
        ' first row of another NRecord.
        myBtrieve2.SetKeyInt16(1, 4)
        Status = myBtrieve2.btGetGreaterThanOrEqual(1, 0)

        Dim myLines As List(Of LineItemModel) = New List(Of LineItemModel)
        Dim LineNo As Short = 0
        Dim StopLooking As Boolean = False
        Do Until StopLooking
            ' End the loop if no detail record, or first record is not the right one,
            If Not (Status = bts.OK And myJournalRows.NRecord = NRecord) Then
                StopLooking = True
                Exit Do
            Else
                'skip summary row
                If Not myJournalRows.LineNo = 0 And (myJournalRows.TrxType = 0 Or myJournalRows.TrxType = 6) Then 'skip the first row where lineno=0
                    'store the details in myLines as a single dataRow
                    Dim myLineItem As New LineItemModel
                    ' line item number
                    LineNo += 1S
                    ' Line numbers count only the rows kept, starting at 1. They do not copy the
                    ' stored LineNo, which is why row 0 and skipped rows leave no gaps.
                    myLineItem.number = LineNo.ToString
                    ' ItemID
                    Dim myItemAutoInc As Integer = myJournalRows.ItemIndex
                    ' An ItemIndex of 0, or an item not found on key 2, gives an empty itemCode.
                    If myItemAutoInc = 0 Then
                        myLineItem.itemCode = ""
                    Else
                        myBtrieve3.SetKeyInt32(myItemAutoInc, 0)
                        Status = myBtrieve3.btGetEqual(2, 0)
                        If Status = bts.OK Then
                            myLineItem.itemCode = myLineItems.ItemID
                        Else
                            myLineItem.itemCode = ""
                        End If
                    End If
                    ' Quantity
                    If myJournalRows.JournalID = 11 Then
                        ' Freight rows (TrxType 6) always get quantity 1, whatever is stored in
                        ' the row.
                        If myJournalRows.TrxType = 6 Then
                            myLineItem.quantity = 1
                        Else
                            myLineItem.quantity = CDec(myJournalRows.Quantity)
                        End If
                    Else
                        If myJournalRows.TrxType = 6 Then       'if it is the freight line then quantity = 1
                            myLineItem.quantity = 1
                        Else
                            myLineItem.quantity = CDec(myJournalRows.Quantity)
                        End If
                    End If

                    ' Extension Amount 
                    If myJournalRows.JournalID = 11 Then
                        ' Amounts are stored negated on sales rows and are flipped to positive
                        ' here. For JournalID 11 before PTVersion 19 the value is taken from
                        ' Extension.
                        If PTVersion >= 19 Then
                            myLineItem.amount = CDec(-myJournalRows.Amount)
                        Else
                            myLineItem.amount = CDec(-myJournalRows.Extension)
                        End If
                    Else
                        myLineItem.amount = CDec(-myJournalRows.Amount)
                    End If
                    ' Quantity is made positive separately from the amount: a row with Quantity -3
                    ' and Amount -120.00 gives quantity 3 and amount 120.00.
                    If myLineItem.quantity < 0 Then
                        myLineItem.quantity = -myLineItem.quantity
                    End If

                    ' Revenue Account 
                    If myJournalRows.AccountIndex = 0 Then
                        myLineItem.revenueAccount = ""
                    Else
                        ' A revenue account index of 0, or one not found on chart key 3, gives an
                        ' empty revenueAccount.
                        myBtrieve4.SetKeyInt32(myJournalRows.AccountIndex, 0)
                        Status = myBtrieve4.btGetEqual(3, 0)
                        If Status = bts.OK Then
                            myLineItem.revenueAccount = myChart.AccountID
                        Else
                            myLineItem.revenueAccount = ""
                        End If
                    End If

                    ' TaxCode 
                    If myJournalRows.TaxType > 0 And myJournalRows.TaxType < 25 Then
                        'it is a tax line, so use the taxcode of tax type
                        myLineItem.taxCode = "NT"
                    ElseIf Not myJournalRows.TrxType = 6 Then   'not a freight line
                        'get the object's tax code
                        myLineItem.taxCode = "O0000000"
                        ' Rows with TaxType 1 to 24 are marked "NT". Other non-freight rows
                        ' default to "O0000000" and take the code stored in gblItemTaxCodes for
                        ' the matching ItemID. The search covers only the first
                        ' gblNumberOfItemTaxCodeRecords entries.
                        For i As Integer = 0 To gblNumberOfItemTaxCodeRecords - 1
                            If gblItemTaxCodes(i).ItemID = myLineItem.itemCode Then
                                myLineItem.taxCode = gblItemTaxCodes(i).TaxCode
                                Exit For
                            End If
                        Next
                    Else  'it is the freight line, so use the AvaTax freight tax code
                        ' Freight defaults to "FR" unless the header's ShipVia matches one of the
                        ' ten ship method names loaded by GetShipMethods, in which case that
                        ' option's tax code is used.
                        myLineItem.taxCode = "FR"
                        For i As Integer = 0 To 9
                            If gblShipOptions(i).ShipMethod = myJournalHdr.ShipVia Then
                                myLineItem.taxCode = gblShipOptions(i).TaxCode
                                Exit For
                            End If
                        Next
                    End If

                    ' Ref1
                    If Not myJournalRows.OtherNRecord = 0 Then myLineItem.ref1 = myJournalRows.OtherNRecord.ToString 'gets the applied to or applied from NRecord
                    ' description 
                    myLineItem.description = myJournalRows.Description

                    myLines.Add(myLineItem)  'add the new row to the table
                End If

                Status = myBtrieve2.btGetNext(1, 0)     'get next record
            End If
        Loop
        myBtrieve.btClose()
        myBtrieve2.btClose()
        myBtrieve3.btClose()
        myBtrieve4.btClose()
        Return myLines
    End Function

    ''' <summary>
    ''' Searches the Sage 50 Accounting Software company file for all transactions of the specified type between the start and end date.
    ''' If found, it returns the transaction as a TransactionModel object.
    ''' </summary>
    ''' <param name="StartDate"></param>
    ''' <param name="EndDate"></param>
    ''' <returns></returns>
    Friend Function GetTransactions(StartDate As Date, EndDate As Date, Filter As String) As List(Of TransactionModel)
        Dim myDocs As New List(Of TransactionModel)

        Dim myBtrieve As New Btrieve
        Dim myJrnlHdr As New JrnlHdr
        Dim myBtrieve2 As New Btrieve
        Dim myJrnlRow As New JrnlRow
        Dim myBtrieve3 As New Btrieve
        Dim myCustomers As New PawCom2.Customers
        Dim i As Integer
        Dim TrxJournalID As Short

        ' Periods only narrow the key scan. The exact date range is applied again on TrxDate
        ' below, because a period can extend past StartDate or EndDate. If General.dat cannot be
        ' opened, periods 28 and 39 are used as the bounds.
        Dim StartPeriod As Short = GetPeriod(StartDate, 28)
        Dim EndPeriod As Short = GetPeriod(EndDate, 39)
        Dim TotalAmount As Double = 0.0
        Dim CustomerPONo As String = ""

        'open All data files
        AddDebugLine("  Open Sage50 data files")
        i = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlHdr, 0)
        If i <> bts.OK Then
            MsgBox("Could not open JrnlHdr.dat file.  Status = " & i)
            Return Nothing
        End If
        'initialize the object.
        myJrnlHdr.Initialize(myBtrieve.ThreadIndex)
        i = myBtrieve2.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlRow, -2S)
        myJrnlRow.Initialize(myBtrieve2.ThreadIndex)
        i = myBtrieve3.btOpen(gblSage50CompanyPath & "\" & Ptf.Customer, -2S)
        myCustomers.Initialize(myBtrieve3.ThreadIndex)

        'now find All transactions 
        AddDebugLine("  Find all transactions")
        ' Journals are scanned in the order 3, 11, 12, 1, so the returned list groups documents in
        ' that order, not by date.
        For JournalTypeNumber As Short = 1 To 4  'read All types of transactions 
            If JournalTypeNumber = 1 Then
                TrxJournalID = 3
            ElseIf JournalTypeNumber = 2 Then
                TrxJournalID = 11
            ElseIf JournalTypeNumber = 3 Then
                TrxJournalID = 12
            ElseIf JournalTypeNumber = 4 Then
                TrxJournalID = 1
            End If

            'read the first transaction of the specified type and within the specified periods
            myBtrieve.SetKeyInt16(TrxJournalID, 0)
            myBtrieve.SetKeyInt16(StartPeriod, 2)
            myBtrieve.SetKeyString(Chr(0), 1, 4)
            ' Key 7 is built from JournalID (int16 at offset 0), period (int16 at offset 2) and a
            ' one-byte string segment at offset 4 set to Chr(0). The Chr(0) is the lowest value,
            ' so greater-or-equal lands on the first header of this journal in StartPeriod. The
            ' loop ends on a failed read, a period past EndPeriod, or a change of JournalID.
            i = myBtrieve.btGetGreaterThanOrEqual(7, 0)
            myBtrieve3.SetKeyInt32(myJrnlHdr.IDNumber, 0)
            'Exit the loop when we read past the end period or the TransactionJournalID changes (meaning we are out of records
            Do Until Not i = bts.OK Or myJrnlHdr.Period > EndPeriod Or myJrnlHdr.JournalID <> TrxJournalID
                'Use the myJrnlHdr object to validate the type of transactions meet criteria for getting sales tax computed

                TrxJournalID = myJrnlHdr.JournalID
                Dim TrxJournalEx As Short = myJrnlHdr.JournalEx
                Dim TrxJournalRecNum As Integer = myJrnlHdr.JrnlTypeEx

                ' Before PTVersion 18 the header has no usable JournalEx, so it is derived from
                ' JournalID and JrnlTypeEx. JournalID 3 gives 9 for type 2, 10 for type 7 and 8
                ' otherwise. JournalID 11 gives 19 for type 0 and 20 otherwise. JournalID 12 gives
                ' 21 and JournalID 1 gives 3. PTVersion must already be set, because this method
                ' does not set it.
                If PTVersion < 18 Then
                    If TrxJournalID = 3 Then
                        If TrxJournalRecNum = 2 Then
                            TrxJournalEx = 9
                        ElseIf TrxJournalRecNum = 7 Then
                            TrxJournalEx = 10
                        Else
                            TrxJournalEx = 8
                        End If
                    ElseIf TrxJournalID = 11 Then
                        If TrxJournalRecNum = 0 Then
                            TrxJournalEx = 19
                        Else
                            TrxJournalEx = 20
                        End If
                    ElseIf TrxJournalID = 12 Then
                        TrxJournalEx = 21
                    ElseIf TrxJournalID = 1 Then
                        TrxJournalEx = 3
                    Else
                        TrxJournalEx = 0
                    End If
                End If

                Dim SkipType As Boolean = False
                Dim myAvaTaxType As DocumentType
                Dim myAvaTaxTypeDesc As String = Nothing

                ' Only headers whose sales tax code starts with "AVATAX", in any case, and whose
                ' TrxDate lies inside the inclusive date range are considered. Filter must be
                ' "All" or exactly one of the type descriptions used below.
                If myJrnlHdr.SalesTaxCode.ToUpper.StartsWith("AVATAX") And myJrnlHdr.TrxDate >= StartDate And myJrnlHdr.TrxDate <= EndDate Then
                    'Set SkipType to true if we should not look at this type of transaction.
                    If TrxJournalEx = 8 Then
                        If Filter = "All" OrElse Filter = "Sales Invoice" Then
                            myAvaTaxTypeDesc = "Sales Invoice"
                            myAvaTaxType = DocumentType.SalesInvoice
                        Else
                            SkipType = True
                        End If
                    ElseIf TrxJournalEx = 9 Then
                        If Filter = "All" OrElse Filter = "Sales Credit Memo" Then
                            myAvaTaxTypeDesc = "Sales Credit Memo"
                            myAvaTaxType = DocumentType.ReturnInvoice
                        Else
                            SkipType = True
                        End If
                    ElseIf TrxJournalEx = 10 Then
                        If Filter = "All" OrElse Filter = "Sales from Proposal" Then
                            myAvaTaxTypeDesc = "Sales from Proposal"
                            myAvaTaxType = DocumentType.SalesInvoice
                        Else
                            SkipType = True
                        End If
                    ElseIf TrxJournalEx = 19 Then
                        If Filter = "All" OrElse Filter = "Sales Order" Then
                            myAvaTaxTypeDesc = "Sales Order"
                            myAvaTaxType = DocumentType.SalesOrder
                        Else
                            SkipType = True
                        End If
                    ElseIf TrxJournalEx = 20 Then
                        If Filter = "All" OrElse Filter = "Proposal" Then
                            myAvaTaxTypeDesc = "Proposal"
                            myAvaTaxType = DocumentType.SalesOrder
                        Else
                            SkipType = True
                        End If
                    ElseIf TrxJournalEx = 21 Then   'estimate
                        If Filter = "All" OrElse Filter = "Quote" Then
                            myAvaTaxTypeDesc = "Quote"
                            myAvaTaxType = DocumentType.SalesOrder
                        Else
                            SkipType = True
                        End If
                    ElseIf TrxJournalEx = 3 Then    'Receipts
                        If Filter = "All" OrElse Filter = "Receipt" Then
                            myAvaTaxTypeDesc = "Receipt"
                            myAvaTaxType = DocumentType.SalesInvoice
                            'skip all but the pure prepayments
                            If myJrnlHdr.AmountPaid <> 0 Or myJrnlHdr.Amount = 0 Then
                                SkipType = True
                            End If
                        Else
                            SkipType = True
                        End If
                    ElseIf TrxJournalEx < 0 Or TrxJournalEx > 21 Then
                        SkipType = True
                    Else  'all other transactions are ignored
                        SkipType = True
                    End If
                Else
                    SkipType = True
                End If

                'then get the Bill To address.  If we have to get the address from a Customer record then get the customer Id.
                myBtrieve3.SetKeyInt32(myJrnlHdr.IDNumber, 0)
                ' The customer is read here even for skipped headers. The status variable i is
                ' reused for every call inside the loop, and only the btGetNext at the bottom
                ' decides whether the loop continues.
                i = myBtrieve3.btGetEqual(4, 0)

                Dim ResaleID As String = myCustomers.ResaleNumber
                'if we have found a transaxtion to report to avalara then add it's data to the transaction header record
                ' Otherwise, go get the next transaction record for all journals
                If Not SkipType Then
                    ' Tax is the first TrxType 5 row of the document, negated. Documents without
                    ' such a row report a total tax of 0.
                    TotalAmount = 0  'reset to zero
                    'find the total tax for the transaction 
                    myBtrieve2.SetKeyInt32(myJrnlHdr.NRecord, 0)
                    i = myBtrieve2.btGetGreaterThanOrEqual(0, 0)
                    Do Until Not i = bts.OK Or Not myJrnlRow.NRecord = myJrnlHdr.NRecord
                        If myJrnlRow.TrxType = 5 Then
                            ' From PTVersion 19 the tax is in Amount alone. Earlier versions add
                            ' Extension in: Amount -2.00 with Extension -5.00 gives 7.00.
                            If PTVersion >= 19 Then
                                TotalAmount = -myJrnlRow.Amount
                            Else
                                TotalAmount = -myJrnlRow.Amount - myJrnlRow.Extension
                            End If
                            Exit Do
                        End If
                        i = myBtrieve2.btGetNext(0, 0)
                    Loop

                    'Get the purchase order Number for this transactions
                    If myAvaTaxTypeDesc = "Sales Order" Or myAvaTaxTypeDesc = "Quote" Or myAvaTaxTypeDesc = "Proposal" Then
                        ' Orders, quotes and proposals take their PO number from
                        ' CustomerInvoiceNo, and all other types from PurchaseOrderNumber.
                        CustomerPONo = myJrnlHdr.CustomerInvoiceNo
                    Else
                        CustomerPONo = myJrnlHdr.PurchaseOrderNumber
                    End If

                    'get the number                 
                    Dim InvoiceNumber As String = ""
                    'check if a recurring transaction
                    If myJrnlHdr.RecurrenceIndex <> 0 And myJrnlHdr.Reference = "" Then
                        'use the next recurrence number
                        InvoiceNumber = "Recurring " & myJrnlHdr.RecurrenceIndex & " " & Format(myJrnlHdr.TrxDate, "MMddyy")
                    Else
                        'use the reference number as the invoice number
                        InvoiceNumber = myJrnlHdr.Reference
                        'if there is no reference number then get the next invoice number and
                        'store it in the transaction
                        If InvoiceNumber = "" Then
                            'there is no reference number

                            'skip sales quotes since they don't have a number 
                            'and we are not going to add sales tax to them because
                            'there will be no tax code assigned to their lines and AvaTax
                            'does not want tax codes.
                            If myAvaTaxTypeDesc = "Quote" Then
                                ' Quotes with no reference are dropped instead of being numbered.
                                ' Every other type without a reference is given the next invoice
                                ' number.
                                SkipType = True
                            Else
                                'rest of types need a reference number
                                InvoiceNumber = NextInvoiceNumber()
                                If InvoiceNumber = "" Then
                                    WarningMsgBox("Could not generate next reference number.")
                                    SkipType = True
                                Else
                                    ' The generated number is written into the header on disk
                                    ' before the document is returned. A failed update drops the
                                    ' document, and the invoice number already advanced by
                                    ' NextInvoiceNumber stays advanced.
                                    myJrnlHdr.Reference = InvoiceNumber
                                    i = myBtrieve.btUpdate(1, 0)
                                    'if update failed then abort
                                    If Not i = bts.OK Then
                                        WarningMsgBox("Could not update transaction reference number. Status = " & i)
                                        SkipType = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                    'this number is appended to the CustomerCode in AvaTax
                    'so we have a unique CustomerCode:TrxNumber in the system

                    If Not SkipType Then
                        'store the address
                        'store the ship from fields
                        Dim myAddresses As New List(Of TransactionAddressModel)
                        Dim MyAddress As AddressLocationInfo
                        MyAddress = GetShipFromAddress()
                        Dim myAddress1 As New TransactionAddressModel
                        With myAddress1
                            .city = MyAddress.city
                            .country = MyAddress.country
                            .line1 = MyAddress.line1
                            .line2 = MyAddress.line2
                            .line3 = MyAddress.line3
                            .postalCode = MyAddress.postalCode
                            .region = MyAddress.region
                        End With
                        myAddresses.Add(myAddress1)

                        'create the transaction model
                        Dim myTransaction As New TransactionModel
                        With myTransaction
                            ' The code is CustomerID and document number joined by a colon, for
                            ' example "CUST01:1006". A recurring entry with an empty reference
                            ' uses "Recurring", the recurrence index and the transaction date as
                            ' MMddyy, so two recurrences of the same index on the same day give
                            ' the same code.
                            .code = myCustomers.CustomerID & ":" & InvoiceNumber     'This must be unique for each transaction
                            .date = myJrnlHdr.TrxDate
                            .type = myAvaTaxType
                            .purchaseOrderNo = CustomerPONo
                            .totalAmount = CDec(myJrnlHdr.Amount)    'total transaction amount
                            ' The tax is rounded to two decimals through a formatted string. For
                            ' example 7.1249 becomes 7.12.
                            .totalTax = CDec(Format(TotalAmount, "0.00"))             'Total tax of the transaction 
                            ' NRecord, customer index and type description are joined with colons
                            ' so that the Sage 50 header and customer can be found again from the
                            ' service's copy.
                            .referenceCode = myJrnlHdr.NRecord & ":" & myJrnlHdr.IDNumber & ":" & myAvaTaxTypeDesc
                            'this number is used to update the transaction Nrecord if it is posted to avatax
                            .exemptNo = ResaleID    '  i.resaleNumber returned if one exists
                            'get the bill to customer information
                            .customerCode = myCustomers.CustomerID   'This must be unique
                            .salespersonCode = GetSalesRep(myJrnlHdr.SalesRepIndex)
                            .addresses = myAddresses
                            ' Posted Sage 50 documents are sent as Posted and all others as
                            ' Temporary. Only the ship-from address is attached here.
                            If myJrnlHdr.Posted Then
                                .status = DocumentStatus.Posted
                            Else
                                .status = DocumentStatus.Temporary
                            End If
                            .id = 0 'Document key - required if calling AdjustTax or PostTax
                        End With

                        'save the header for later
                        myDocs.Add(myTransaction)
                    End If

                End If

                ' Advances along key 7 from the current header. If a reference was just written
                ' with btUpdate, the scan continues from that same record.
                i = myBtrieve.btGetNext(7, 0)
            Loop
        Next    'next transaction journal type
        myBtrieve3.btClose()
        myCustomers = Nothing
        myBtrieve3 = Nothing
        myBtrieve.btClose()
        myBtrieve2.btClose()
        myBtrieve = Nothing
        myJrnlHdr = Nothing

        Return myDocs
    End Function


    ''' <summary>
    ''' <para>Get the Last Modified Date for the transaction Half record with the supplied NRecord value</para>
    ''' </summary>
    ''' <param name="NRecord"></param>
    ''' <returns></returns>
    Friend Function GetTrxDate(NRecord As Integer) As Date
        ' Returns the header TrxDate, or 1/1/1900 when the file or the header cannot be read.
        Dim myTrxDate As Date = #1/1/1900#

        Dim myBtrieve As New Btrieve
        Dim myJrnlHdr As New JrnlHdr

        'open the JrnlHdr.dat data file
        Dim Status As Integer = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlHdr, -2S)
        If Status = bts.OK Then
            myJrnlHdr.Initialize(myBtrieve.ThreadIndex)
            'read the Journal Hdr record for this transaction
            myBtrieve.SetKeyInt32(NRecord, 0)
            Status = myBtrieve.btGetEqual(1, 0)
            If Status = bts.OK Then
                myTrxDate = myJrnlHdr.TrxDate
            End If
            myBtrieve.btClose()
        End If


        Return myTrxDate
    End Function

    ''' <summary>
    ''' Get all of the company data
    ''' </summary>
    ''' <returns></returns>
    Friend Function GetSage50CompanyData() As Sage50CompanyDataModel
        Dim myBtrieve As New Btrieve
        Dim myCompanyInfo As New CompanyInformation
        Dim Status As Short = 0
        Dim RetVal As New Sage50CompanyDataModel
        Dim ErrMsg As String = ""

        'open the company information data file
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.CompanyInformation, -2S)
        If Status = bts.OK Then

            'read the Sage 50 record
            myCompanyInfo.Initialize(myBtrieve.ThreadIndex)
            Status = myBtrieve.btStepFirst(0)
            If Status = bts.OK Then
                With RetVal.Address
                    .Name = myCompanyInfo.CompanyName
                    .Address1 = myCompanyInfo.Address1
                    .Address2 = myCompanyInfo.Address2
                    .City = myCompanyInfo.City
                    .State = myCompanyInfo.State
                    .Zipcode = myCompanyInfo.Zipcode
                    .Country = myCompanyInfo.Country
                    ' TaxCode is always returned empty for the company address.
                    .TaxCode = ""
                End With
                With RetVal
                    .CompanyTypeIndex = myCompanyInfo.CompanyType
                    .Email = myCompanyInfo.Email
                    .FEIN = myCompanyInfo.FEIN
                    .IsCashBasis = myCompanyInfo.IsCashBasis
                    .Name = myCompanyInfo.Name
                    .PostingType = myCompanyInfo.PostingType
                    .SEIN = myCompanyInfo.SEIN
                    .WebSite = myCompanyInfo.WebSite
                End With
            Else
                ErrMsg = "Could not read company data. Status = " & Status
            End If
            myCompanyInfo = Nothing
            myBtrieve.btClose()
        Else
            ErrMsg = "Could not open " & Ptf.CompanyInformation & ".  Status = " & Status
        End If
        myBtrieve = Nothing
        If ErrMsg <> "" Then
            ' Failures are raised as SystemException with the status, after the file is closed.
            Throw New SystemException(ErrMsg)
        Else
            Return RetVal
        End If
    End Function

    ''' <summary>
    ''' Get all of the company's customer addresses
    ''' </summary>
    ''' <returns></returns>
    Friend Function GetSage50CustomerAddressesAll() As List(Of Sage50AddressModel)
        Dim myBtrieve As New Btrieve, Status As Short
        Dim myAddress As New Addresses
        Dim RetVal As New List(Of Sage50AddressModel)

        'open the Address data file
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\Address.dat", -2S)
        If Status = bts.OK Then
            myAddress.Initialize(myBtrieve.ThreadIndex)

            'step through all the address records
            Status = myBtrieve.btStepFirst(0)
            Do Until Status <> bts.OK
                Dim myAddressModel As New Sage50AddressModel
                With myAddressModel
                    .Address1 = myAddress.AddressLine1
                    .Address2 = myAddress.AddressLine2
                    .AddressTypeDesc = myAddress.AddressTypeDesc
                    .AddressTypeNumber = myAddress.AddressTypeNumber
                    .City = myAddress.City
                    .Country = myAddress.Country
                    .CustomerRecordNumber = myAddress.CustomerRecordNumber
                    .GUID = myAddress.GUID
                    .LastUpdateCounter = myAddress.LastUpdateCounter
                    .Name = myAddress.Name
                    .State = myAddress.State
                    .TaxCode = myAddress.TaxCode
                    .VendorRecordNumber = myAddress.VendorRecordNumber
                    .Zipcode = myAddress.ZIP
                End With
                RetVal.Add(myAddressModel)
                Status = myBtrieve.btStepNext(0)
            Loop
        Else
            Throw New SystemException("Could not open Sage50 Address file.  Status = " & Status)
        End If
        myBtrieve.btClose()
        Return RetVal
    End Function

    ''' <summary>
    ''' Get the addresses on file in Sage 50.
    ''' </summary>
    ''' <param name="CustomerIndex"></param>
    ''' <returns></returns>
    Friend Function GetSage50CustomerAddresses(CustomerIndex As Integer) As List(Of Sage50AddressModel)

        Dim myBtrieve As New Btrieve
        Dim myAddress As New Addresses
        Dim RetVal As New List(Of Sage50AddressModel)

        'open the Address data file
        Dim Status As Short = myBtrieve.btOpen(gblSage50CompanyPath & "\Address.dat", -2S)
        If Status = bts.OK Then
            myAddress.Initialize(myBtrieve.ThreadIndex)

            'read the addresses for each AddressTypeIndex
            'the key values are: CustomerIndex, AddressTypeIndex, Inactive address Flag (31 if you want only active addresses)

            myBtrieve.SetKeyInt32(CustomerIndex, 0)     'first CustomerIndex
            ' Address key 2 starts with the customer index (int32 at offset 0) and a second int32
            ' at offset 4. Setting that second value to 0 starts at the customer's lowest entry.
            ' The list is in key 2 order, and callers take entry 0 as the sold-to address.
            myBtrieve.SetKeyInt32(0, 4)     'second value does not matter (anything earlier in file probably starts with an increment.
            Status = myBtrieve.btGetGreaterThanOrEqual(2, 0)
            Do Until Status <> bts.OK
                ' Reading stops at the first address of another customer. A customer with no
                ' addresses returns an empty list.
                If myAddress.CustomerRecordNumber <> CustomerIndex Then Exit Do
                Dim myAddressModel As New Sage50AddressModel
                With myAddressModel
                    .Address1 = myAddress.AddressLine1
                    .Address2 = myAddress.AddressLine2
                    .AddressTypeDesc = myAddress.AddressTypeDesc
                    .AddressTypeNumber = myAddress.AddressTypeNumber
                    .City = myAddress.City
                    .Country = myAddress.Country
                    .CustomerRecordNumber = myAddress.CustomerRecordNumber
                    .GUID = myAddress.GUID
                    .LastUpdateCounter = myAddress.LastUpdateCounter
                    .Name = myAddress.Name
                    .State = myAddress.State
                    .TaxCode = myAddress.TaxCode
                    .VendorRecordNumber = myAddress.VendorRecordNumber
                    .Zipcode = myAddress.ZIP
                End With
                RetVal.Add(myAddressModel)
                Status = myBtrieve.btGetNext(2, 0)
            Loop
        Else
            Throw New SystemException("Could not open Sage50 Address file.  Status = " & Status)
        End If
        myBtrieve.btClose()
        Return RetVal
    End Function

    ''' <summary>
    ''' Get the Sage customers information
    ''' </summary>
    ''' <returns></returns>
    Friend Function GetSage50Customers() As List(Of Sage50CustomerModel)
        Dim myBtrieve As New Btrieve
        Dim myCustomers As New PawCom2.Customers, Status As Integer
        Dim RetVal As New List(Of Sage50CustomerModel)
        Dim ErrMsg As String = ""

        'Open the customer data file and get a list of all of the customers
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.Customer, 0)
        If Status = bts.OK Then
            myCustomers.Initialize(myBtrieve.ThreadIndex)
            Status = myBtrieve.btGetFirst(0, 0)
            Do Until Not Status = bts.OK
                Dim newToAdd As New Sage50CustomerModel()
                newToAdd.CustomerBillToName = myCustomers.CustomerBillToName
                newToAdd.CustomerID = myCustomers.CustomerID
                newToAdd.Inactive = myCustomers.Inactive
                newToAdd.Index = myCustomers.Index
                RetVal.Add(newToAdd)
                Status = myBtrieve.btGetNext(0, 0)
            Loop
            myBtrieve.btClose()
        Else
            ErrMsg = "Could not open " & Ptf.Customer & ". Status = " & Status
        End If
        If ErrMsg <> "" Then
            Throw New SystemException(ErrMsg)
        Else
            Return RetVal
        End If
    End Function

    ''' <summary>
    ''' Get the Sage50 Line Item Data Objects
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetSage50LineItems() As List(Of Sage50LineItemModel)
        Dim myBtrieve As New Btrieve
        Dim myLineItems As New LineItems

        Dim ErrMsg As String = ""
        Dim Status As Integer
        Dim RetVal As New List(Of Sage50LineItemModel)
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.LineItem, 0)
        If Status = bts.OK Then
            myLineItems.Initialize(myBtrieve.ThreadIndex)
            Status = myBtrieve.btGetFirst(0, 0)
            Do Until Not Status = bts.OK
                Dim NewToAdd As New Sage50LineItemModel()
                NewToAdd.Inactive = myLineItems.Inactive
                NewToAdd.Index = myLineItems.Index
                NewToAdd.ItemDescription = myLineItems.ItemDescription
                NewToAdd.ItemID = myLineItems.ItemID
                NewToAdd.ItemTaxType = myLineItems.ItemTaxType
                RetVal.Add(NewToAdd)
                'read the next record
                Status = myBtrieve.btGetNext(0, 0)
            Loop
            myBtrieve.btClose()
        Else
            ErrMsg = "Could not open " & Ptf.LineItem & " status=" & Status
        End If

        If ErrMsg <> "" Then
            Throw New SystemException(ErrMsg)
        Else
            Return RetVal
        End If
    End Function

    Friend Function GetFirstTaxAuthority(mySalesTaxCode) As Object

        'load the Tax Codes
        Dim mySage50TaxCodes As List(Of Sage50SalesTaxCodeModel) = GetTaxCodes()
        Dim myTaxAuthority As String = ""

        If mySage50TaxCodes.Count > 0 Then
            ' The GetTaxCodes call above sits outside this Try, so its exceptions reach the
            ' caller. An exception inside the loop returns "AvaTax" with a message. No matching
            ' code returns an empty string.
            Try

                For Each code As Sage50SalesTaxCodeModel In mySage50TaxCodes
                    If code.SalesTaxCode = mySalesTaxCode Then
                        myTaxAuthority = code.TaxAuthorities(0).ID
                        Exit For
                    End If
                Next
            Catch ex As Exception
                myTaxAuthority = "AvaTax"
                MsgBox("An error occurred trying to get the tax authority for the transaction's tax code " & mySalesTaxCode & " from Sage 50." & vbNewLine & "Make sure that the Avatax tax code in Sage 50 has a tax authority assigned with a name" & vbNewLine & "starting with 'Avatax'. For now a tax authority of 'Avatax' will be used.")
            End Try
        Else
            myTaxAuthority = "AvaTax"
            MsgBox("The SalesTaxCode " & mySalesTaxCode & " does not have a Tax Authority defined." & vbNewLine & "Add a tax autority to this tax code in Sage 50." & vbNewLine & "For now a tax authority of 'Avatax' will be used.")
        End If

        Return myTaxAuthority
    End Function

    ''' <summary>
    ''' Gets the current and locked tax codes from Sage 50
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetTaxCodes() As List(Of Sage50SalesTaxCodeModel)

        Dim myBtrieve As New Btrieve
        Dim myTaxCode As New SalesTaxCode
        Dim Status As Short
        Dim RetVal As New List(Of Sage50SalesTaxCodeModel)

        'loads the tax codes from the Sage 50 data files

        'get the current tax codes
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.SalesTaxCode, -2S)
        If Status = bts.OK Then
            myTaxCode.Initialize(myBtrieve.ThreadIndex)
            Status = myBtrieve.btGetFirst(0, 0)
            ' An empty tax code file throws instead of returning an empty list.
            If Status = bts.OK Then
                Do Until Not Status = bts.OK
                    Dim SalesTaxCodeModel As New Sage50SalesTaxCodeModel
                    SalesTaxCodeModel.SalesTaxCode = myTaxCode.SalesTaxCode
                    SalesTaxCodeModel.Description = myTaxCode.Description
                    SalesTaxCodeModel.TaxFreight = myTaxCode.TaxFreight
                    ' Each filled authority slot of the code, in slot order.
                    SalesTaxCodeModel.TaxAuthorities = New List(Of Sage50TaxAuthority)
                    For Slot As Short = 1 To 20
                        If myTaxCode.Authority(Slot) <> "" Then SalesTaxCodeModel.TaxAuthorities.Add(New Sage50TaxAuthority With {.ID = myTaxCode.Authority(Slot)})
                    Next
                    RetVal.Add(SalesTaxCodeModel)
                    'read the next record
                    Status = myBtrieve.btGetNext(0, 0)
                Loop
            Else
                Throw New Exception("Could Not read Sage50 TaxCode file.  Status=" & Status)
            End If
            myBtrieve.btClose()
        Else
            Throw New Exception("Could not open Sage50 TaxCode file.  Status=" & Status)
        End If

        Return RetVal

    End Function

    ''' <summary>
    ''' Get the Vendor addresses for a specified vendor index.
    ''' </summary>
    ''' <param name="VendorIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetSage50VendorAddresses(VendorIndex As Integer) As List(Of Sage50AddressModel)

        Dim myBtrieve As New Btrieve
        Dim myAddress As New Addresses
        Dim Status As Short
        Dim RetVal As New List(Of Sage50AddressModel)

        'open the Address data file
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\Address.dat", -2S)
        If Status = bts.OK Then
            myAddress.Initialize(myBtrieve.ThreadIndex)

            'read the addresses for each AddressTypeIndex
            'the key values are: VendorIndex, AddressTypeIndex
            myBtrieve.SetKeyInt32(VendorIndex, 0)
            myBtrieve.SetKeyInt32(0, 4)
            ' Vendor addresses are read on key 1 with the vendor index at offset 0 and the second
            ' segment at offset 4 set to 0. Only name, lines, city, state, ZIP, country and tax
            ' code are copied.
            Status = myBtrieve.btGetGreaterThanOrEqual(1, 0) 'use NDX_VENDOR_NUMBER_UPDATE_DATE index
            Do Until Status <> bts.OK
                If myAddress.VendorRecordNumber <> VendorIndex Then Exit Do
                Dim myAddressModel As New Sage50AddressModel
                With myAddressModel
                    .Name = myAddress.Name
                    .Address1 = myAddress.AddressLine1
                    .Address2 = myAddress.AddressLine2
                    .City = myAddress.City
                    .State = myAddress.State
                    .Zipcode = myAddress.ZIP
                    .Country = myAddress.Country
                    .TaxCode = myAddress.TaxCode
                End With
                RetVal.Add(myAddressModel)
                Status = myBtrieve.btGetNext(1, 0)
            Loop
        Else
            Throw New SystemException("Could not open Sage50 Address file.  Status = " & Status)
        End If
        myBtrieve.btClose()
        Return RetVal
    End Function

    Friend Function GetSage50Vendors() As List(Of Sage50VendorModel)
        Dim myBtrieve As New Btrieve
        Dim myVendors As New Vendors, Status As Integer
        Dim RetVal As New List(Of Sage50VendorModel)
        Dim ErrMsg As String = ""

        'Open the vendor data file and get a list of all of the vendors
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.Vendor, 0)
        If Status = bts.OK Then
            myVendors.Initialize(myBtrieve.ThreadIndex)
            Status = myBtrieve.btGetFirst(0, 0)
            Do Until Not Status = bts.OK
                Dim newToAdd As New Sage50VendorModel()
                newToAdd.VendorName = myVendors.VendorName
                newToAdd.VendorID = myVendors.VendorID
                newToAdd.Inactive = myVendors.Inactive
                newToAdd.Index = myVendors.VendorIndex
                RetVal.Add(newToAdd)
                Status = myBtrieve.btGetNext(0, 0)
            Loop
            myBtrieve.btClose()
        Else
            ErrMsg = "Could not open " & Ptf.Vendor & ". Status = " & Status
        End If
        If ErrMsg <> "" Then
            Throw New SystemException(ErrMsg)
        Else
            Return RetVal
        End If
    End Function

    ''' <summary>
    ''' Calculates the next available invoice number for the company
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function NextInvoiceNumber() As String
        Dim myBtrieve As New Btrieve
        Dim myDefaultCustomerData As New DefaultCustomerData
        Dim myBtrieve2 As New Btrieve
        Dim myJrnlHdr As New JrnlHdr
        Dim Status As Integer
        Dim NewInvoiceNumber As String = ""

        'find the jrnlhdr from the JrnlHdr.Dat data file
        Status = myBtrieve2.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlHdr, -2S)
        If Not Status = bts.OK Then
            Return NewInvoiceNumber
        End If

        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.General, 0)
        If Not Status = bts.OK Then
            myBtrieve2.btClose()
            Return NewInvoiceNumber
        End If
        myJrnlHdr.Initialize(myBtrieve2.ThreadIndex)
        myDefaultCustomerData.Initialize(myBtrieve.ThreadIndex)

        ' The default customer record is the one keyed by int16 1 in General.
        myBtrieve.SetKeyInt16(1, 0)
        Status = myBtrieve.btGetEqual(0, 0)
        NewInvoiceNumber = myDefaultCustomerData.NextInvoiceNumber

        'see if the Next invoice number is not used
        Do Until Not Status = bts.OK
            ' The stored next number is incremented before its first check, and incrementing
            ' continues while a header with that reference exists on key 4. For example, a stored
            ' 1005 with 1006 already used returns 1007 and stores 1007.
            NewInvoiceNumber = IncrementNumber(NewInvoiceNumber)
            ' Reference keys are null-terminated strings whose length includes the terminator, so
            ' "1007" is sent as 5 characters.
            myBtrieve2.SetKeyString(NewInvoiceNumber & vbNullChar, CShort(NewInvoiceNumber.Length + 1), 0)
            Status = myBtrieve2.btGetEqual(4, 0)
        Loop

        myDefaultCustomerData.NextInvoiceNumber = NewInvoiceNumber
        ' An empty string is returned whenever a file cannot be opened or the stored number cannot
        ' be updated. Callers treat an empty string as failure.
        Status = myBtrieve.btUpdate(0, 0)
        If Not Status = bts.OK Then
            NewInvoiceNumber = ""
        End If

        myBtrieve.btClose()
        myBtrieve2.btClose()
        Return NewInvoiceNumber

    End Function

    ''' <summary>
    ''' Update the tax codes that were changed in the customer addresses in Sage50.
    ''' </summary>
    ''' <param name="CustomerAddressesToUpdate"></param>
    ''' <remarks></remarks>
    Friend Sub UpdateCustomerTaxCodes(CustomerAddressesToUpdate As List(Of Sage50SalesTaxCodeUpdateModel))
        Dim myBtrieve As New Btrieve
        Dim myAddress As New Addresses

        'open the address data file
        Dim Status As Short = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.Address, 0)
        If Not Status = bts.OK Then
            Throw New Exception("Could not update customer tax code.  Status=" & Status)
        End If
        myAddress.Initialize(myBtrieve.ThreadIndex)


        ' Each entry is found on address key 2 by customer index and address index. An entry that
        ' is not found is passed over. A failed update stops the loop and throws after the file is
        ' closed. Updates already written stay in the file, because no transaction surrounds this
        ' loop.
        For Each Customeraddress As Sage50SalesTaxCodeUpdateModel In CustomerAddressesToUpdate
            myBtrieve.SetKeyInt32(Customeraddress.CustomerIndex, 0)
            myBtrieve.SetKeyInt32(Customeraddress.AddressIndex, 4)
            Status = myBtrieve.btGetEqual(2, 0)
            If Status = bts.OK Then
                myAddress.TaxCode = Customeraddress.SalesTaxCode
                Status = myBtrieve.btUpdate(2, 0)
                If Not Status = bts.OK Then Exit For
            End If
        Next
        myBtrieve.btClose()

        If Not Status = bts.OK Then
            Throw New Exception("Could not update customer tax code.  Status = " & Status)
        End If

    End Sub

    ''' <summary>
    ''' Update the Sage50 data in the Sage50 company
    ''' </summary>
    ''' <param name="CompanyData"></param>
    Friend Sub UpdateSage50CompanyData(CompanyData As Sage50CompanyDataModel)
        Dim myBtrieve As New Btrieve
        Dim myCompanyInfo As New CompanyInformation
        Dim Status As Integer, ErrMsg As String = ""

        'open the company information data file
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.CompanyInformation, 0)
        If Status = bts.OK Then

            'read the Sage 50 record
            myCompanyInfo.Initialize(myBtrieve.ThreadIndex)
            Status = myBtrieve.btStepFirst(0)
            If Status = bts.OK Then
                ' Only the name and address fields are written back. Every other company field is
                ' saved with the value just read.
                With CompanyData.Address
                    myCompanyInfo.CompanyName = .Name
                    myCompanyInfo.Address1 = .Address1
                    myCompanyInfo.Address2 = .Address2
                    myCompanyInfo.City = .City
                    myCompanyInfo.State = .State
                    myCompanyInfo.Zipcode = .Zipcode
                    myCompanyInfo.Country = .Country

                    ' we do not change all other company information
                    ' otherwise we would change values that we did not change in the GUI

                End With
                'update the data
                Status = myBtrieve.btUpdate(0, 0)
                If Not Status = bts.OK Then
                    ErrMsg = "Update of Sage50 data failed. Status = " & Status
                End If
            Else
                ErrMsg = "Could not read company data. Status = " & Status
            End If
            myBtrieve.btClose()
            myCompanyInfo = Nothing
        Else
            ErrMsg = "Could not open " & Ptf.CompanyInformation & ".  Status = " & Status
        End If
        myBtrieve = Nothing
        If ErrMsg <> "" Then Throw New SystemException(ErrMsg)
    End Sub

    ''' <summary>
    ''' Update sage50 company customer addresses
    ''' </summary>
    ''' <param name="CustomerIndex"></param>
    ''' <param name="AddressTypeIndex"></param>
    ''' <param name="CustomerAddresses"></param>
    Friend Sub UpdateSage50CustomerAddress(CustomerIndex As Integer, AddressTypeIndex As Integer, CustomerAddresses As List(Of Sage50AddressModel))
        Dim myBtrieve As New Btrieve
        Dim myAddress As New PawCom2.Addresses
        Dim Status As Short = 0

        'open the Address data file
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\Address.dat", 0)
        If Status = bts.OK Then

            myAddress.Initialize(myBtrieve.ThreadIndex)

            'read the specified record
            myBtrieve.SetKeyInt32(CustomerIndex, 0)
            myBtrieve.SetKeyInt32(AddressTypeIndex, 4)
            Status = myBtrieve.btGetEqual(2, 0)
            If Status = bts.OK Then
                'fill in the address object with all of the addresses
                Dim newAddress As Sage50AddressModel = CustomerAddresses(AddressTypeIndex)
                myAddress.Name = newAddress.Name
                myAddress.AddressLine1 = newAddress.Address1
                myAddress.AddressLine2 = newAddress.Address2
                myAddress.City = newAddress.City
                myAddress.State = newAddress.State
                myAddress.ZIP = newAddress.Zipcode
                myAddress.Country = newAddress.Country
                myAddress.TaxCode = newAddress.TaxCode

                'update the data
                Status = myBtrieve.btUpdate(2, 0)
                If Status = bts.OK Then
                    ' Success shows a message box. Any failure throws instead of returning a
                    ' status.
                    MsgBox("Sage50 Address updated successfully.")
                Else
                    myBtrieve.btClose()
                    Throw New Exception("Could Not update address in Sage50 Address.dat file.  Status=" & Status)
                End If
                newAddress = Nothing
                myAddress = Nothing
            Else
                myBtrieve.btClose()
                Throw New Exception("Could not find original address in Sage50 Address.dat file.  Status=" & Status)
            End If
            myBtrieve.btClose()
        Else
            Throw New Exception("Could not open Sage50 Address.dat file. Status=" & Status)
        End If
        myBtrieve = Nothing
    End Sub

    Friend Sub UpdateSage50Tax()
        'Update Sage 50 Transaction Data
        Dim myIsPosted As Boolean = False   'assume what is found in Avatax is in Sage50
        Dim myBtrieve As New Btrieve    'A Btrieve data file object
        Dim myJournalHdr As New JrnlHdr  'A Journal header object
        Dim myBtrieve1 As New Btrieve   'A Btrieve data file Object
        Dim myJournalRows As New JrnlRow   'A journal rows (detail) object
        Dim myBtrieve2 As New Btrieve
        Dim myChart As New Chart
        Dim myBtrieve4 As New Btrieve
        Dim myCustomer As New PawCom2.Customers
        Dim Status As Integer
        Dim myBlankJrnlRow As JrnlRow
        Dim ARActID As Integer
        Dim SalesTaxActId As Integer
        Dim AmtChng As Boolean = False
        Dim myPeriod As Short
        Dim TaxChange As Decimal
        Dim Revised As Boolean
        Dim mySalesTaxCode As String = String.Empty
        Dim CRMemoNRecord As Integer

        'open the Data files: JrnlHdr.dat, JrnlRow.dat and Chart.dat data files and initialize the objects
        'sales order, Quote, or Invoice.
        AddDebugLine("  Open Sage 50 Files: JrnlHdr, JrnlRow, Chart, Customer")
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlHdr, 0)
        If Not Status = bts.OK Then
            WarningMsgBox("Could not open " & Ptf.JrnlHdr & "  Status=" & Status)
            myBtrieve = Nothing
            Exit Sub
        End If
        Status = myBtrieve1.btOpen(gblSage50CompanyPath & "\" & Ptf.JrnlRow, 0)
        If Not Status = bts.OK Then
            WarningMsgBox("Could not open " & Ptf.JrnlRow & "  Status=" & Status)
            myBtrieve.btClose()
            myBtrieve = Nothing
            myBtrieve1 = Nothing
            Exit Sub
        End If
        Status = myBtrieve2.btOpen(gblSage50CompanyPath & "\" & Ptf.Chart, 0)
        If Not Status = bts.OK Then
            WarningMsgBox("Could not open " & Ptf.Chart & "  Status=" & Status)
            myBtrieve.btClose()
            myBtrieve = Nothing
            myBtrieve1.btClose()
            myBtrieve1 = Nothing
            myBtrieve2 = Nothing
            Exit Sub
        End If
        Status = myBtrieve4.btOpen(gblSage50CompanyPath & "\" & Ptf.Customer, 0)
        If Not Status = bts.OK Then
            WarningMsgBox("Could not open " & Ptf.Customer & "  Status = " & Status)
            myBtrieve2.btClose()
            myBtrieve2 = Nothing
            myBtrieve.btClose()
            myBtrieve = Nothing
            myBtrieve1.btClose()
            myBtrieve1 = Nothing
            myBtrieve4 = Nothing
            Exit Sub
        End If
        ' Each record object is bound to the Btrieve handle it is initialized with. Reads through
        ' that handle fill its fields, and btUpdate or btInsert on that handle writes them.
        myJournalHdr.Initialize(myBtrieve.ThreadIndex)
        myJournalRows.Initialize(myBtrieve1.ThreadIndex)
        myChart.Initialize(myBtrieve2.ThreadIndex)
        myCustomer.Initialize(myBtrieve4.ThreadIndex)

        'Set up a transaction to perform the updates.  If an error happens anywhere during this process then notify the user and abort the whole process.
        myBtrieve.btBeginTransaction(True, 0)

        'Invoice record 'original record'
        myIsPosted = False
        ' Revised is the one failure flag for the transaction begun above. Any failed read or
        ' write below sets it. At the end a set flag aborts every change made since
        ' btBeginTransaction, and a clear flag commits them all.
        Revised = False
        CRMemoNRecord = 0
        ' The recomputed total minus the tax originally on the document, not the new tax. For
        ' example, an original 5.00 recomputed to 7.25 gives 2.25, and one recomputed to 3.00 gives
        ' -2.00. Every header, summary row, ledger and customer history adjustment below adds or
        ' subtracts this difference.
        TaxChange = CDec(gblTotalTax) - CDec(gblTotalOriginalTax)

        'Read the original transaction record from the data file
        AddDebugLine("  Fetch JrnHdr record " & gblSelectedTransaction.Reference & " for " & gblSelectedTransaction.CustomerName & " from data file")
        myBtrieve.SetKeyInt32(gblSelectedTransaction.NRecord, 0)
        Status = myBtrieve.btGetEqual(1, 0)
        If Status = bts.OK Then
            'Save the current period for this transaction
            myPeriod = myJournalHdr.Period
            'Get the posted or unposted flag
            myIsPosted = myJournalHdr.Posted


            'Create journal row detail record for the tax and insert it into the data file.
            AddDebugLine("  Get Sage50 JrnlHdr SalesTaxCode from JrnlHdr record")
            mySalesTaxCode = myJournalHdr.SalesTaxCode

            'Revise total amount in header record
            AddDebugLine("  Revise total amount in JrnlHdr record")
            ' Credit memo headers always add the change. Their PaidOnInvoice also moves by the
            ' same amount, but only when the memo is posted and carries an order number.
            If myJournalHdr.JournalEx = 9 Then
                myJournalHdr.Amount = CDbl(CDec(myJournalHdr.Amount) + TaxChange)
                If myJournalHdr.OrderNumber <> "" Then
                    If myIsPosted Then
                        myJournalHdr.PaidOnInvoice = CDbl(CDec(myJournalHdr.PaidOnInvoice) + TaxChange)
                    End If
                End If
            Else
                ' Non-credit-memo headers move the amount away from zero by the tax change,
                ' whatever the sign. With a change of 2.25, an amount of 100.00 becomes 102.25 and
                ' an amount of -100.00 becomes -102.25.
                If myJournalHdr.Amount >= 0 Then
                    myJournalHdr.Amount = CDbl(CDec(myJournalHdr.Amount) + TaxChange)
                Else
                    myJournalHdr.Amount = CDbl(CDec(myJournalHdr.Amount) - TaxChange)
                End If
            End If
            myJournalHdr.Amount = gblSelectedTransaction.Amount
            gblTotalAmount = myJournalHdr.Amount
            AddDebugLine("  Update JrnlHdr record in data file")
            Status = myBtrieve.btUpdate(1, 0)
            If Not Status = bts.OK Then
                Revised = True
            End If

            'if the update did not work then notify the user
            If Not Status = bts.OK Then
                AddDebugLine("  Update failed")
            End If
        Else
            Revised = True
            WarningMsgBox("Update: Could not find JrnlHdr record. Status = " & Status)
        End If

        Dim myLineNumber As Short = 0
        'Fetch all the Rows with this NRecord number from the JournalRows file
        AddDebugLine("  Fetch JrnRow tax line records from JrnlRow data file")
        If Not Revised Then
            myBtrieve1.SetKeyInt32(gblSelectedTransaction.NRecord, 0)
            Status = myBtrieve1.btGetGreaterThanOrEqual(0, 0)
            Dim TaxFound As Boolean = False
            ' Despite its name, TaxFound turns true only when the rows for this NRecord run out or
            ' a read fails. The loop visits every row of the document, so it can update both the
            ' tax row and the summary row.
            Do Until TaxFound
                'Go thru all rows with the Nrecord until we find
                ' a tax row
                ' When found exit the loop
                If Not Status = bts.OK Or Not myJournalRows.NRecord = gblSelectedTransaction.NRecord Then
                    TaxFound = True
                Else
                    If myJournalRows.LineNo > myLineNumber Then
                        myLineNumber = myJournalRows.LineNo
                    End If
                    If myJournalRows.TrxType = 5 Then
                        ' Keeps the tax row's account for the tax ledger adjustment below. The new
                        ' tax is stored negated, so a gblTotalTax of 7.25 is written as -7.25.
                        ' GetAmountAndTax and GetTransactions read that sign back. For JournalID
                        ' 11 before PTVersion 19 the value goes into Extension instead of Amount.
                        SalesTaxActId = myJournalRows.AccountIndex
                        'update 
                        If myJournalRows.JournalID = 11 Then
                            'may need to revise Credit memo to an adjustment too
                            If PTVersion >= 19 Then
                                myJournalRows.Amount = -gblTotalTax
                            Else
                                myJournalRows.Extension = -gblTotalTax
                            End If
                        Else
                            If myJournalHdr.JournalEx = 9 Then
                                myJournalRows.Amount = -gblTotalTax
                                ' On a credit memo the tax row's OtherNRecord is kept. A non-zero
                                ' value switches the ledger branches below and triggers the
                                ' PaidOnInvoice change on that other header.
                                CRMemoNRecord = myJournalRows.OtherNRecord
                            Else
                                myJournalRows.Amount = -gblTotalTax
                            End If
                        End If
                        AddDebugLine("  Update tax on a tax Line record")
                        ' A failed tax row update sets Revised but does not stop the loop. The
                        ' whole transaction is still aborted at the end.
                        Status = myBtrieve1.btUpdate(0, 0)
                        If Not Status = bts.OK Then
                            Revised = True
                            WarningMsgBox("Update: could not update tax detail.Status = " & Status)
                        Else
                            AmtChng = True
                        End If
                    ElseIf myJournalRows.LineNo = 0 And myJournalRows.TrxType = 0 Then  'transaction summary line
                        ' The summary row (LineNo 0, TrxType 0) carries the receivable account
                        ' used for the AR ledger adjustment. Its amount moves by the tax change so
                        ' that it stays in step with the header total.
                        ARActID = myJournalRows.AccountIndex
                        myJournalRows.Amount = CDbl(CDec(myJournalRows.Amount) + TaxChange)
                        AddDebugLine("  Update tax on the summary row")
                        Status = myBtrieve1.btUpdate(0, 0)
                        If Not Status = bts.OK Then
                            Revised = True
                            WarningMsgBox("Update: could not update summary detail.  Status = " & Status)
                        End If
                    End If
                    Status = myBtrieve1.btGetNext(0, 0)
                End If
            Loop
        End If

        ' Applies only to posted credit memos that carry an OtherNRecord. The PaidOnInvoice of
        ' that other header is reduced by the tax change, so an increase of 2.25 lowers it by
        ' 2.25.
        If CRMemoNRecord <> 0 Then
            If myIsPosted Then
                AddDebugLine("  Update Credit Memo PaidOnInvoice amount")
                myBtrieve.SetKeyInt32(CRMemoNRecord, 0)
                Status = myBtrieve.btGetEqual(1, 0)
                If Status = bts.OK Then
                    myJournalHdr.PaidOnInvoice = CDbl(CDec(myJournalHdr.PaidOnInvoice) - TaxChange)
                    Status = myBtrieve.btUpdate(1, 0)
                    If Not Status = bts.OK Then Revised = True
                End If
                ' The header read back, so the checks below see this document and not the other one.
                myBtrieve.SetKeyInt32(gblSelectedTransaction.NRecord, 0)
                If Not myBtrieve.btGetEqual(1, 0) = bts.OK Then Revised = True
            End If
        End If

        ' AmtChng is set only by a successful tax row update. A document that had no tax row gets
        ' a new one inserted here, numbered after the highest existing line.
        If AmtChng = False Then
            AddDebugLine("  Original transaction had no sales tax line, so add one")
            ' there was no tax line, so create one
            'Otherwise we need to find the taxaccount and revise it and the ARAct
            'G/L accounts and customer history in the same way that the SalesRet_Ex
            'type transaction is revised.
            myBlankJrnlRow = myJournalRows
            With myBlankJrnlRow
                .ClearRecord()
                ' Uses the chart index of the single authority on the header's sales tax code.
                ' SalesTaxActId is taken from the same value, so the tax ledger adjustment below
                ' targets this account.
                .AccountIndex = GetTaxAccountIndex(mySalesTaxCode)
                SalesTaxActId = .AccountIndex
                .NRecord = myJournalHdr.NRecord
                .LineNo = CShort(myLineNumber + 1)
                .JournalID = myJournalHdr.JournalID
                .TrxDate = myJournalHdr.TrxDate
                .TrxType = 5
                If PTVersion >= 19 Then
                    .Amount = -gblTotalTax
                Else
                    .Extension = -gblTotalTax
                End If
                .Description = myJournalHdr.SalesTaxCode
                .CustomerIndex = myJournalHdr.IDNumber
                ' GetFirstTaxAuthority falls back to "AvaTax", and shows a message, when it cannot
                ' read the code's authorities.
                .TaxCode = GetFirstTaxAuthority(mySalesTaxCode)    'needs to be the first tax code assigned to the tax code
                .InvoiceNumber = myJournalHdr.Reference
                .GUID = myBtrieve.NewGUID
            End With
            Status = myBtrieve1.btInsert(0)
            If Not Status = bts.OK Then
                WarningMsgBox("Insert of new tax line failed. Status = " & Status)
                Revised = True
            End If
        End If

        '-- APPLY TO MULTIPLE PERIODS CODE
        If (myIsPosted) And (gblSelectedTransaction.MyType = "Sales Invoice" Or gblSelectedTransaction.MyType = "Sales Credit Memo" Or gblSelectedTransaction.MyType = "Receipt") Then
            'there is no -to- G/L account otherwise there would be.  So don't update it.

            'We need to modify the -from- account;  the one that got the original 
            'program benefit the first time.
            If Not Revised Then
                ' Ledger and customer history change only for posted sales invoices, credit memos
                ' and receipts. Unposted documents and orders, quotes and proposals change only
                ' the header and the journal rows.
                AddDebugLine("  Fetch Chart of Accounts detail for posted Sales transaction Accounts data file")
                myBtrieve2.SetKeyInt32(ARActID, 0)
                Status = myBtrieve2.btGetEqual(3, 0)
                If Status = bts.OK Then
                    ' AR account, period myPeriod. A credit memo without an OtherNRecord adds the
                    ' change to Credit. One with an OtherNRecord subtracts it from Debit. Every
                    ' other type adds it to Debit. Activity always moves with the same sign as the
                    ' side changed.
                    If myJournalHdr.JournalEx = 9 Then
                        If CRMemoNRecord = 0 Then
                            myChart.Credit(myPeriod) = CDbl(CDec(myChart.Credit(myPeriod)) + TaxChange)
                            myChart.Activity(myPeriod) = CDbl(CDec(myChart.Activity(myPeriod)) + TaxChange)
                        Else
                            myChart.Debit(myPeriod) = CDbl(CDec(myChart.Debit(myPeriod)) - TaxChange)
                            myChart.Activity(myPeriod) = CDbl(CDec(myChart.Activity(myPeriod)) - TaxChange)
                        End If
                    Else
                        'modify the original amounts
                        myChart.Debit(myPeriod) = CDbl(CDec(myChart.Debit(myPeriod)) + TaxChange)
                        myChart.Activity(myPeriod) = CDbl(CDec(myChart.Activity(myPeriod)) + TaxChange)
                    End If
                    AddDebugLine("  Update Chart of Accounts detail record in Accounts data file")
                    Status = myBtrieve2.btUpdate(3, 0)
                    If Not Status = bts.OK Then
                        Revised = True
                        WarningMsgBox("Update: Could not update AR Account.  Status = " & Status)
                    End If
                Else
                    Revised = True
                    WarningMsgBox("Update: Could Not find AR Account.  Status = " & Status)
                End If

                'revise customer's cumulative sales in their history, also.  Today's sale only for a cash sale.
                'get the customer AutoInc Id for the current document
                myBtrieve4.SetKeyInt32(myJournalHdr.IDNumber, 0)
                Status = myBtrieve4.btGetEqual(4, 0)
                ' Customer history is keyed by the header's IDNumber on key 4. JournalID 1
                ' (receipts) raises both Sales and Receipts for the period. Other journals raise
                ' Sales and CurrentBalance. With a change of 2.25, each affected figure grows by
                ' 2.25.
                If Status = bts.OK Then
                    'we found the customer record so revise their history
                    If Not myJournalHdr.JournalID = 1 Then
                        myCustomer.Sales(myPeriod) = CDbl(CDec(myCustomer.Sales(myPeriod)) + TaxChange)
                        myCustomer.CurrentBalance = CDbl(CDec(myCustomer.CurrentBalance) + TaxChange)
                    Else
                        myCustomer.Sales(myPeriod) = CDbl(CDec(myCustomer.Sales(myPeriod)) + TaxChange)
                        myCustomer.Receipts(myPeriod) = CDbl(CDec(myCustomer.Receipts(myPeriod)) + TaxChange)
                    End If
                    ' LastInvoiceAmount takes the header amount as it stands in the record here,
                    ' not the tax change.
                    myCustomer.LastInvoiceAmount = myJournalHdr.Amount

                    Status = myBtrieve4.btUpdate(4, 0)
                    If Not Status = bts.OK Then
                        Revised = True
                        WarningMsgBox("Update: Could not customer history.  Status = " & Status)
                    End If
                Else
                    Revised = True
                    WarningMsgBox("Update: Could Not find customer.  Status = " & Status)
                End If

            End If

            If Not Revised Then
                AddDebugLine("  Fetch Tax account record from Chart data file")
                myBtrieve2.SetKeyInt32(SalesTaxActId, 0)
                Status = myBtrieve2.btGetEqual(3, 0)
                ' Tax account, period myPeriod. Non-credit-memos subtract the change from Credit
                ' and Activity, so an increase of 2.25 lowers both by 2.25. Credit memos subtract
                ' it from Debit when there is no OtherNRecord, and add it to Credit otherwise.
                If Status = bts.OK Then
                    'revise the sales Tax account total.  reduce the amount
                    If Not myJournalHdr.JournalEx = 9 Then
                        myChart.Credit(myPeriod) = CDbl(CDec(myChart.Credit(myPeriod)) - TaxChange)
                        myChart.Activity(myPeriod) = CDbl(CDec(myChart.Activity(myPeriod)) - TaxChange)
                    Else
                        If CRMemoNRecord = 0 Then
                            'there is no corresponding Sales account in the current period because
                            'it has been paid from this current Credit Memo JrnlHdr record
                            myChart.Debit(myPeriod) = CDbl(CDec(myChart.Debit(myPeriod)) - TaxChange)
                            myChart.Activity(myPeriod) = CDbl(CDec(myChart.Activity(myPeriod)) - TaxChange)
                        Else
                            'there is a corresponding Sales account in the current period
                            myChart.Credit(myPeriod) = CDbl(CDec(myChart.Credit(myPeriod)) + TaxChange)
                            myChart.Activity(myPeriod) = CDbl(CDec(myChart.Activity(myPeriod)) + TaxChange)
                        End If
                    End If
                    AddDebugLine("  Update tax account record from Chart data file")
                    Status = myBtrieve2.btUpdate(3, 0)
                    If Not Status = bts.OK Then
                        Revised = True
                        WarningMsgBox("Update: Could not update AvaTax Account.  Status = " & Status)
                    End If
                Else
                    Revised = True
                    WarningMsgBox("Update: Could Not find AvaTax Account.  Status = " & Status)
                End If
            End If
        End If

        'Final process:
        'If all steps were successful then end the transaction 
        ' otherwise, abort the transaction.
        AddDebugLine("  UpdateSage50Tax wrapping up.")
        ' The _data table is cleared only when the transaction commits. After an abort its
        ' contents are kept.
        If Revised Then
            myBtrieve.btAbortTransaction()
        Else
            myBtrieve.btEndTransaction()
            _data.Clear()
        End If
        'close all files
        myBtrieve.btClose()
        myBtrieve1.btClose()
        myBtrieve2.btClose()
        myBtrieve4.btClose()
        myBtrieve = Nothing
        myBtrieve1 = Nothing
        myBtrieve2 = Nothing
        myBtrieve4 = Nothing
        myJournalHdr = Nothing
        myJournalRows = Nothing
        myChart = Nothing
    End Sub
    Public Sub UpdateSage50VendorAddress(VendorIndex As Integer, AddressTypeIndex As Integer, VendorAddresses As List(Of Sage50AddressModel))
        Dim myBtrieve As New Btrieve
        Dim myAddress As New Addresses
        Dim Status As Short = 0

        'open the Address data file
        Status = myBtrieve.btOpen(gblSage50CompanyPath & "\Address.dat", 0)
        If Status = bts.OK Then

            myAddress.Initialize(myBtrieve.ThreadIndex)

            'read the specified record
            myBtrieve.SetKeyInt32(VendorIndex, 0)
            myBtrieve.SetKeyInt32(AddressTypeIndex, 4)

            Status = myBtrieve.btGetEqual(1, 0)
            If Status = bts.OK Then
                'fill in the address object with all of the addresses
                Dim newAddress As Sage50AddressModel = VendorAddresses(AddressTypeIndex)
                myAddress.Name = newAddress.Name
                myAddress.AddressLine1 = newAddress.Address1
                myAddress.AddressLine2 = newAddress.Address2
                myAddress.City = newAddress.City
                myAddress.State = newAddress.State
                myAddress.ZIP = newAddress.Zipcode
                myAddress.Country = newAddress.Country
                myAddress.TaxCode = newAddress.TaxCode

                'update the data
                Status = myBtrieve.btUpdate(1, 0)
                If Status = bts.OK Then
                    MsgBox("Sage50 Address updated successfully.")
                Else
                    myBtrieve.btClose()
                    Throw New Exception("Could Not update address in Sage50 Address.dat file.  Status=" & Status)
                End If
                newAddress = Nothing
                myAddress = Nothing
            Else
                myBtrieve.btClose()
                Throw New Exception("Could not find original address in Sage50 Address.dat file.  Status=" & Status)
            End If
            myBtrieve.btClose()
        Else
            Throw New Exception("Could not open Sage50 Address.dat file. Status=" & Status)
        End If
        myBtrieve = Nothing
    End Sub


End Class
End Namespace
