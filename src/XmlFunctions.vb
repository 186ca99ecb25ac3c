' Stores the plug-in's settings and lookup tables as XML files and loads them back into
' module-level globals. A general data file in the per-user application data folder holds the
' connection settings, the list of known company folders and the ship options. Separate files in
' the selected company's folder hold the tax codes, item tax codes, customer entity use codes and
' ship options. Each table has a Read routine that walks the file with a forward-only
' XmlTextReader, a Create routine that writes the globals back out with XmlTextWriter, and an
' Update routine that deletes the file and recreates it. ReadXMLGeneralData sets
' gblSage50CompanyPath from the company record marked Selected, and every per-company routine
' builds its file path from it, so the general data must be read first. A missing file is rebuilt
' from defaults, and a read failure shows a message box and then rewrites the file from whatever
' the globals hold at that moment.
Imports System.IO
Imports System.Xml

Namespace AvaTax_for_Sage_50
Module XmlFunctions
    ' used for XML file read/write
    Const GeneralDataFilename As String = "AvaTax for Sage 50 US Edition (Peachtree) Data.xml"
    ''' <summary>
    ''' Looked for only beside the executable. When the new file is absent, ReadXMLGeneralData
    ''' copies this one under GeneralDataFilename.
    ''' </summary>
    Const GeneralDataOldFilename As String = "AvaTaxForPeachtreeData.xml"
    Const ShipOptionFilename As String = "AvaTaxShipOptions.xml"
    Const AvaTaxTaxCodeFilename As String = "AvaTaxTaxCodes.xml"
    Const ItemTaxCodeFilename As String = "AvaTaxItemTaxCodes.xml"
    Const CustomerEntityUseCodesFilename As String = "AvaTaxCustomerEntityUseCodes.xml"

    ''' <summary>
    ''' Rebuilds default tables from the accounting data when a per-company file is missing
    ''' (GetShipMethods, BuildTaxCodeItems, BuildCustomerEntityUseCodes).
    ''' </summary>
    Private ReadOnly ASR As New AccountingSoftwareRoutines

    ''' <summary>
    ''' Folder of the running executable. It is used only to find the legacy data file.
    ''' </summary>
    Private Function App_Path() As String
        App_Path = My.Application.Info.DirectoryPath
    End Function

    ''' <summary>
    ''' Starts from the framework's per-user application data folder, whose last segment is the
    ''' assembly version. It trims that segment so the result does not change from one plug-in
    ''' version to the next. On failure it shows a message and returns Nothing rather than throwing.
    ''' </summary>
    Friend Function Data_Path() As String
        Data_Path = Nothing
        Try
            ' The framework builds this path from the assembly's company, product and version
            ' attributes.
            Data_Path = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
            If Data_Path.EndsWith("\" & gblPluginVersion) Then
                Data_Path = Data_Path.Substring(0, Len(Data_Path) - (gblPluginVersion.Length + 1))
                If Data_Path.EndsWith("(Peachtree)") Then
                    ' Only when the version-stripped path ends with "(Peachtree)" does it also
                    ' drop a fixed 42 characters from the end. Otherwise the version-stripped path
                    ' is returned as it is.
                    Data_Path = Data_Path.Substring(0, Len(Data_Path) - 42)
                End If
            End If
        Catch ex As Exception
            MsgBox("Error finding data directory path:" & vbNewLine & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Loads the general data file into globals: connection settings, the company list with the
    ''' selected company, and ship options. The reader consumes elements strictly in the order
    ''' CreateXmlGeneralData writes them, so the two must change together.
    ''' </summary>
    Sub ReadXMLGeneralData()
        Dim xmlr As XmlTextReader
        Dim nodeName As String
        Dim nodeType As String
        Dim nodeValue As String
        Dim parentName As String
        Dim eof As Boolean
        ' The Key and Password values are stored as hex text of encrypted bytes. This object
        ' converts them back with HexToBytes and Decrypt, the reverse of what CreateXmlGeneralData
        ' does.
        Dim tripleDes As New TripleDES
        Dim fileExists As Boolean = False

        Try
            If File.Exists(Data_Path() & "\" & GeneralDataFilename) Then
                fileExists = True
            Else
                ' keep old data file name working, but change name to new
                If File.Exists(App_Path() & "\" & GeneralDataOldFilename) Then
                    ' The legacy file is copied, not moved, so it stays beside the executable.
                    ' From then on only the copy under Data_Path is read and rewritten.
                    System.IO.File.Copy(App_Path() & "\" & GeneralDataOldFilename, Data_Path() & "\" & GeneralDataFilename)
                    fileExists = True
                End If
            End If
            If fileExists Then
                ' WhitespaceHandling.None below means indentation in a hand-edited file produces
                ' no nodes, so the fixed Read counts still land on the same elements.
                xmlr = New XmlTextReader(Data_Path() & "\" & GeneralDataFilename)
                ' ignores all whitespaces
                xmlr.WhitespaceHandling = WhitespaceHandling.None
                ' With whitespace ignored, these four Reads pass the XML declaration, the
                ' AvaTaxForSage50 root and the AvalaraData start tag, and stop on the URL start
                ' tag that ReadElementString expects next.
                xmlr.Read()
                xmlr.Read()
                xmlr.Read()
                xmlr.Read()


                ' ReadElementString requires the current element to have the given name, returns
                ' its text and moves past its end tag. Each call therefore depends on the previous
                ' one having consumed exactly one element.
                gblAvalaraURL = xmlr.ReadElementString("URL")
                gblAvalaraAccount = xmlr.ReadElementString("Account")
                gblAvalaraKey = xmlr.ReadElementString("Key")
                Try
                    ' An empty or missing Key stays empty. A value that cannot be decoded is
                    ' blanked and the read continues, instead of falling into the outer Catch.
                    If Not gblAvalaraKey Is Nothing AndAlso gblAvalaraKey <> "" Then
                        gblAvalaraKey = tripleDes.Decrypt(tripleDes.HexToBytes(gblAvalaraKey))
                    End If
                Catch ex As Exception
                    MsgBox("ReadXMLGeneralData failed getting Key:" & vbNewLine & ex.Message)
                    gblAvalaraKey = ""
                End Try
                gblAvalaraUsername = xmlr.ReadElementString("Username")
                gblAvalaraPassword = xmlr.ReadElementString("Password")
                ' This decode has no inner Try, so a bad Password goes to the outer Catch, which
                ' rewrites the whole file from the globals as they stand.
                gblAvalaraPassword = tripleDes.Decrypt(tripleDes.HexToBytes(gblAvalaraPassword))
                gblAvaTaxRequestTimeout = xmlr.ReadElementString("AvaTaxRequestTimeout")
                ' A stored value of 0 is replaced with 100.
                If gblAvaTaxRequestTimeout = 0 Then gblAvaTaxRequestTimeout = 100
                ' These two are assigned from the text by implicit conversion. The writer stores
                ' Booleans as "True"/"False", which this conversion accepts.
                gblDisableWarningMessages = xmlr.ReadElementString("DisableWarningMessages")
                gblEventLogging = xmlr.ReadElementString("EnableLogging")
                ' Each of the following settings sits in its own Try. A file that lacks the
                ' element, or holds text that will not convert, gets the default shown in the
                ' Catch instead of aborting the whole read.
                Try
                    gblAutoUpdate = xmlr.ReadElementString("AutoUpdate")
                Catch ex As Exception
                    gblAutoUpdate = False
                End Try
                Try
                    gblShowAutoUpdateResults = CBool(xmlr.ReadElementString("ShowAutoUpdateResults"))
                Catch ex As Exception
                    gblShowAutoUpdateResults = True
                End Try
                Try
                    gblAvalaraEnvironment = xmlr.ReadElementString("Environment")
                Catch ex As Exception
                    gblAvalaraEnvironment = ""
                End Try
                Try
                    gblAvalaraSecurityMethod = xmlr.ReadElementString("SecurityMethod")
                Catch ex As Exception
                    gblAvalaraSecurityMethod = "AccountKey"
                End Try
                Try
                    gblAlwaysVerifyAddresses = CBool(xmlr.ReadElementString("AlwaysVerifyAddresses"))
                Catch ex As Exception
                    gblAlwaysVerifyAddresses = False
                    gblDebugEnabled = False
                End Try
                Try
                    gblDefaultTransactionDateRange = xmlr.ReadElementString("DefaultTransactionDateRange")
                Catch ex As Exception
                    gblDefaultTransactionDateRange = "Sage50 Open Period"
                End Try
                Try
                    gblEnableDebugging = xmlr.ReadElementString("EnableDebugging")
                    ' gblDebugEnabled follows EnableDebugging whenever that element reads
                    ' successfully.
                    gblDebugEnabled = gblEnableDebugging
                Catch ex As Exception
                    gblEnableDebugging = False
                End Try

                ' After the last ReadElementString the reader is on the AvalaraData end tag. These
                ' Reads move to the Sage50Data start tag, then the NumberOfCompanyRecords start
                ' tag, then its text node.
                xmlr.Read()
                xmlr.Read()
                xmlr.Read()

                ' The writer always emits a number here, even 0. An empty element yields no text
                ' node and is treated as zero companies, while non-numeric text makes CInt throw
                ' into the outer Catch.
                If xmlr.HasValue Then
                    gblNumberOfCompanyLookupRecords = CInt(xmlr.Value)
                Else
                    gblNumberOfCompanyLookupRecords = 0
                End If

                ' Steps onto the NumberOfCompanyRecords end tag, so the first Read in the loop
                ' below reaches the first Company element.
                xmlr.Read()
                nodeName = ""
                nodeType = ""
                nodeValue = ""
                eof = False
                parentName = ""
                ' Stays 0 when no record is marked Selected.
                gblCompanySelectedIndex = 0

                If gblNumberOfCompanyLookupRecords > 0 Then
                    ' The array is sized from the stored count, not from the number of Company
                    ' elements present. If the file holds fewer records, the loop reaches end of
                    ' file and the remaining entries keep the defaults set below.
                    ReDim gblCompanyLookup(0 To (gblNumberOfCompanyLookupRecords - 1))
                    For ndx As Integer = 0 To (gblNumberOfCompanyLookupRecords - 1)
                        eof = False
                        gblCompanyLookup(ndx).CompanyPath = ""
                        gblCompanyLookup(ndx).CompanyName = ""
                        gblCompanyLookup(ndx).CompanyVersion = ""
                        gblCompanyLookup(ndx).CompanyCode = ""
                        gblCompanyLookup(ndx).Selected = False
                        ' This fixed early date marks a record that has no stored timestamp.
                        gblCompanyLookup(ndx).LastTimestamp = New DateTime(1940, 1, 1)
                        Dim foundParent As Boolean = False

                        ' A Company start tag opens a record. Each child start tag stores its name
                        ' in parentName, and the text node that follows goes to the field of that
                        ' name. The Company end tag, or end of file, ends the record. An empty
                        ' child element has no text node, so its field keeps the default.
                        While eof = False
                            xmlr.Read()
                            If xmlr.EOF Then
                                eof = True
                            Else
                                nodeName = xmlr.Name
                                nodeType = xmlr.NodeType.ToString
                                If xmlr.HasValue Then
                                    nodeValue = xmlr.Value
                                Else
                                    nodeValue = ""
                                End If
                                If nodeName = "Company" And nodeType = "EndElement" Then
                                    eof = True
                                    foundParent = False
                                ElseIf nodeName = "Company" And nodeType = "Element" Then
                                    foundParent = True
                                ElseIf foundParent And nodeType = "Element" Then
                                    parentName = nodeName
                                ElseIf foundParent And nodeType = "Text" Then
                                    If parentName = "Path" Then
                                        gblCompanyLookup(ndx).CompanyPath = nodeValue
                                    ElseIf parentName = "Name" Then
                                        gblCompanyLookup(ndx).CompanyName = nodeValue
                                    ElseIf parentName = "Version" Then
                                        gblCompanyLookup(ndx).CompanyVersion = nodeValue
                                    ElseIf parentName = "Code" Then
                                        gblCompanyLookup(ndx).CompanyCode = nodeValue
                                    ElseIf parentName = "Selected" Then
                                        ' Selected and LastTimestamp are converted implicitly from
                                        ' text. The date is parsed with the current culture,
                                        ' matching the current-culture ToString used by the
                                        ' writer.
                                        gblCompanyLookup(ndx).Selected = nodeValue
                                    ElseIf parentName = "LastTimestamp" Then
                                        gblCompanyLookup(ndx).LastTimestamp = nodeValue
                                    End If
                                End If
                            End If
                        End While
                        ' If several records are marked Selected, the last one wins. Its values
                        ' become the gblSage50* globals that every per-company file routine uses,
                        ' and PTVersion is derived from its path.
                        If gblCompanyLookup(ndx).Selected = True Then
                            gblSage50CompanyCode = gblCompanyLookup(ndx).CompanyCode
                            gblSage50CompanyName = gblCompanyLookup(ndx).CompanyName
                            gblSage50CompanyPath = gblCompanyLookup(ndx).CompanyPath
                            gblSage50CompanyVersion = gblCompanyLookup(ndx).CompanyVersion
                            gblSage50LastTimestamp = gblCompanyLookup(ndx).LastTimestamp
                            gblCompanySelectedIndex = ndx
                            PTVersion = PawCom2.PublicDefinitions.PeachtreeVersion(gblSage50CompanyPath)
                        End If
                    Next ndx
                End If

                ' Moves off the last Company end tag. The ship option loop below then scans
                ' forward for ShipOption elements.
                xmlr.Read()

                Dim foundNumberParent As Boolean = False
                eof = False

                ' All ten slots (0 to 9) are cleared in turn and then filled from the next
                ' ShipOption element. Once end of file is reached, each remaining slot is left
                ' empty.
                For ndx As Integer = 0 To 9
                    gblShipOptions(ndx).ShipMethod = ""
                    gblShipOptions(ndx).TaxCode = ""
                    ' The slot defaults to the loop position, but an Index child redirects the
                    ' record. Files from CreateXmlShipOptions store Index equal to the position,
                    ' so the two match. For example, the fourth record carries Index 3 and fills
                    ' gblShipOptions(3).
                    Dim numberNdx As Integer = ndx
                    eof = False
                    While eof = False
                        xmlr.Read()
                        If xmlr.EOF Then
                            eof = True
                        Else
                            nodeName = xmlr.Name
                            nodeType = xmlr.NodeType.ToString
                            If xmlr.HasValue Then
                                nodeValue = xmlr.Value
                            Else
                                nodeValue = ""
                            End If
                            If nodeName = "ShipOption" And nodeType = "EndElement" Then
                                eof = True
                                foundNumberParent = False
                            ElseIf nodeName = "ShipOption" And nodeType = "Element" Then
                                foundNumberParent = True
                            ElseIf foundNumberParent And nodeType = "Element" Then
                                parentName = nodeName
                            ElseIf foundNumberParent And nodeType = "Text" Then
                                If parentName = "Index" Then
                                    numberNdx = CInt(nodeValue)
                                ElseIf parentName = "ShipMethod" Then
                                    gblShipOptions(numberNdx).ShipMethod = nodeValue
                                ElseIf parentName = "TaxCode" Then
                                    gblShipOptions(numberNdx).TaxCode = nodeValue
                                End If
                            End If
                        End If
                    End While
                Next ndx
                xmlr.Close()
            Else
                ' No data file exists anywhere. Ship methods are gathered through ASR, each of the
                ' ten slots gets tax code "FR", and a new general data file is written from the
                ' current globals.
                ASR.GetShipMethods()
                For ndx As Integer = 0 To 9
                    gblShipOptions(ndx).TaxCode = "FR"
                Next ndx
                CreateXmlGeneralData()

            End If
        Catch ex As Exception
            ' Any failure, including a bad count or Password, ends here. The file is then
            ' overwritten from the globals, which may be partly filled by this read.
            MsgBox("Could not read AvaTax for Sage 50 US Edition (Peachtree) Data.xml: " & ex.Message)
            If xmlr IsNot Nothing Then xmlr.Close()
            CreateXmlGeneralData()
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the general data file with the current globals, in the exact element order
    ''' ReadXMLGeneralData consumes.
    ''' </summary>
    Sub CreateXmlGeneralData()
        Dim xmlw As XmlTextWriter
        Dim tripleDes As New TripleDES

        Try
            ' XmlTextWriter creates the file or truncates an existing one. No indentation is set,
            ' so the output is written without line breaks.
            xmlw = New XmlTextWriter(Data_Path() & "\" & GeneralDataFilename, Nothing)
            xmlw.WriteStartDocument()
            xmlw.WriteStartElement("AvaTaxForSage50")
            xmlw.WriteStartElement("AvalaraData", "")
            xmlw.WriteStartElement("URL", "")
            xmlw.WriteString(gblAvalaraURL)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("Account", "")
            xmlw.WriteString(gblAvalaraAccount)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("Key", "")
            ' Encrypted and then hex-encoded, so the secret is stored as plain hex text that
            ' ReadXMLGeneralData reverses.
            xmlw.WriteString(tripleDes.BytesToHex(tripleDes.Encrypt(gblAvalaraKey)))
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("Username", "")
            xmlw.WriteString(gblAvalaraUsername)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("Password", "")
            xmlw.WriteString(tripleDes.BytesToHex(tripleDes.Encrypt(gblAvalaraPassword)))
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("AvaTaxRequestTimeout", "")
            ' ToString gives "True"/"False" for the Boolean settings, which the reader's
            ' conversions accept.
            xmlw.WriteString(gblAvaTaxRequestTimeout.ToString)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("DisableWarningMessages", "")
            xmlw.WriteString(gblDisableWarningMessages.ToString)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("EnableLogging", "")
            xmlw.WriteString(gblEventLogging.ToString)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("AutoUpdate", "")
            xmlw.WriteString(gblAutoUpdate.ToString)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("ShowAutoUpdateResults", "")
            xmlw.WriteString(gblShowAutoUpdateResults.ToString)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("Environment", "")
            xmlw.WriteString(gblAvalaraEnvironment)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("SecurityMethod", "")
            xmlw.WriteString(gblAvalaraSecurityMethod)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("AlwaysVerifyAddresses")
            ' This value is passed without ToString and is converted implicitly, which also yields
            ' "True"/"False" for a Boolean.
            xmlw.WriteString(gblAlwaysVerifyAddresses)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("DefaultTransactionDateRange")
            xmlw.WriteString(gblDefaultTransactionDateRange)
            xmlw.WriteEndElement()
            xmlw.WriteStartElement("EnableDebugging")
            xmlw.WriteString(gblEnableDebugging)
            xmlw.WriteEndElement()

            ' The reader expects Sage50Data directly after this end tag, followed by the count
            ' element.
            xmlw.WriteEndElement() ' AvalaraData

            xmlw.WriteStartElement("Sage50Data", "")
            xmlw.WriteStartElement("NumberOfCompanyRecords", "")
            ' WriteValue always emits text, even "0", so the reader's third Read after AvalaraData
            ' finds a text node.
            xmlw.WriteValue(gblNumberOfCompanyLookupRecords)
            xmlw.WriteEndElement()
            ' Writes exactly gblNumberOfCompanyLookupRecords entries, so gblCompanyLookup must
            ' hold at least that many.
            If gblNumberOfCompanyLookupRecords > 0 Then
                For ndx As Integer = 0 To (gblNumberOfCompanyLookupRecords - 1)
                    xmlw.WriteStartElement("Company", "")
                    xmlw.WriteStartElement("Path", "")
                    xmlw.WriteString(gblCompanyLookup(ndx).CompanyPath)
                    xmlw.WriteEndElement()
                    xmlw.WriteStartElement("Name", "")
                    xmlw.WriteString(gblCompanyLookup(ndx).CompanyName)
                    xmlw.WriteEndElement()
                    xmlw.WriteStartElement("Version", "")
                    xmlw.WriteString(gblCompanyLookup(ndx).CompanyVersion)
                    xmlw.WriteEndElement()
                    xmlw.WriteStartElement("Code", "")
                    xmlw.WriteString(gblCompanyLookup(ndx).CompanyCode)
                    xmlw.WriteEndElement()
                    xmlw.WriteStartElement("Selected", "")
                    xmlw.WriteString(gblCompanyLookup(ndx).Selected.ToString)
                    xmlw.WriteEndElement()
                    xmlw.WriteStartElement("LastTimestamp", "")
                    ' The timestamp is written in the current culture's format, which the reader
                    ' parses with the same culture.
                    xmlw.WriteString(gblCompanyLookup(ndx).LastTimestamp.ToString)
                    xmlw.WriteEndElement()
                    xmlw.WriteEndElement() ' Company
                Next ndx
            End If
            xmlw.WriteEndElement() ' Sage50Data
            xmlw.WriteEndDocument()
            ' Close flushes the output and releases the file, so the read that follows in
            ' UpdateXmlGeneralData can open it.
            xmlw.Close()
            xmlw = Nothing

        Catch ex As Exception
            MsgBox("Could not create AvaTax for Sage 50 US Edition (Peachtree) Data.xml: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites the file from the globals and then reads it back, so derived globals are recomputed
    ''' from disk. These include the selected company fields and PTVersion.
    ''' </summary>
    Sub UpdateXmlGeneralData()
        Try
            ' File.Delete does nothing when the file is absent, so a first save still succeeds.
            System.IO.File.Delete(Data_Path() & "\" & GeneralDataFilename)
            CreateXmlGeneralData()
        Catch ex As Exception
            MsgBox("Error in UpdateXmlData: " & ex.Message)
        End Try
        ' This call is outside the Try, so the re-read runs even when the delete or the write
        ' failed.
        ReadXMLGeneralData()
    End Sub

    ''' <summary>
    ''' Looks for the tax code file in the company folder first, then under Data_Path. With no
    ''' company selected or neither file present, it returns and leaves gblAvaTaxTaxCodes unchanged.
    ''' </summary>
    Sub ReadXMLTaxCodes()
        Dim xmltc As XmlTextReader
        Dim nodeName As String
        Dim nodeType As String
        Dim nodeValue As String
        Dim parentName As String
        Dim eof As Boolean
        Dim numberOfTaxCodeRecords As Integer

        Try
            If gblSage50CompanyPath = "" Then Exit Sub
            If File.Exists(gblSage50CompanyPath & "\" & AvaTaxTaxCodeFilename) Then
                xmltc = New XmlTextReader(gblSage50CompanyPath & "\" & AvaTaxTaxCodeFilename)
            ElseIf File.Exists(Data_Path() & "\" & AvaTaxTaxCodeFilename) Then
                xmltc = New XmlTextReader(Data_Path() & "\" & AvaTaxTaxCodeFilename)
            Else
                Exit Sub
            End If

            ' ignores all whitespaces
            xmltc.WhitespaceHandling = WhitespaceHandling.None
            ' These four Reads pass the declaration, the AvaTaxTaxCodes root and the
            ' NumberOfTaxCodeRecords start tag, and stop on the count's text.
            xmltc.Read()
            xmltc.Read()
            xmltc.Read()
            xmltc.Read()
            If xmltc.HasValue Then
                numberOfTaxCodeRecords = CInt(xmltc.Value)
            Else
                numberOfTaxCodeRecords = 0
                ' When the count has no text, UpdateXmlTaxCodes is asked to rewrite the
                ' company-folder file from the current array.
                UpdateXmlTaxCodes()
            End If
            nodeName = ""
            nodeType = ""
            nodeValue = ""
            If numberOfTaxCodeRecords > 0 Then
                ' Same record scan as the company list. parentName is reset per record, so text
                ' cannot carry over from the previous record's last field.
                ReDim gblAvaTaxTaxCodes(0 To (numberOfTaxCodeRecords - 1))
                For ndx As Integer = 0 To (numberOfTaxCodeRecords - 1)
                    eof = False
                    Dim foundParent As Boolean = False
                    parentName = ""
                    While eof = False
                        xmltc.Read()
                        If xmltc.EOF Then
                            eof = True
                        Else
                            nodeName = xmltc.Name
                            nodeType = xmltc.NodeType.ToString
                            If xmltc.HasValue Then
                                nodeValue = xmltc.Value
                            Else
                                nodeValue = ""
                            End If
                            If nodeName = "TaxCodeRecord" And nodeType = "EndElement" Then
                                eof = True
                                foundParent = False
                            ElseIf nodeName = "TaxCodeRecord" And nodeType = "Element" Then
                                foundParent = True
                            ElseIf foundParent And nodeType = "Element" Then
                                parentName = nodeName
                            ElseIf foundParent And nodeType = "Text" Then
                                If parentName = "TaxCode" Then
                                    gblAvaTaxTaxCodes(ndx).TaxCode = nodeValue
                                ElseIf parentName = "Description" Then
                                    gblAvaTaxTaxCodes(ndx).Description = nodeValue
                                End If
                            End If
                        End If
                    End While
                Next ndx
            End If
            ' The count is taken from the array length, not from the stored count. When the stored
            ' count is 0, the array keeps its previous contents and length.
            gblNumberOfAvaTaxTaxCodeRecords = gblAvaTaxTaxCodes.Count

            xmltc.Close()
        Catch ex As Exception
            MsgBox("Could not read AvaTaxTaxCodes.xml: " & ex.Message)
            If xmltc IsNot Nothing Then xmltc.Close()
            ' The rewrite always targets the company folder, even when the failed read came from
            ' the Data_Path copy.
            CreateXmlTaxCodes()
        End Try
    End Sub

    ''' <summary>
    ''' Always writes into the selected company's folder. After a fallback read from Data_Path,
    ''' later reads therefore find the company copy first.
    ''' </summary>
    Sub CreateXmlTaxCodes()

        Dim xmltcw As XmlTextWriter
        Try
            xmltcw = New XmlTextWriter(gblSage50CompanyPath & "\" & AvaTaxTaxCodeFilename, Nothing)
            xmltcw.WriteStartDocument()
            xmltcw.WriteStartElement("AvaTaxTaxCodes")
            xmltcw.WriteStartElement("NumberOfTaxCodeRecords", "")
            ' The count is the array length, so the stored count always matches the number of
            ' TaxCodeRecord elements written.
            xmltcw.WriteValue(gblAvaTaxTaxCodes.Count)
            xmltcw.WriteEndElement()
            If gblAvaTaxTaxCodes.Count > 0 Then
                For ndx As Integer = 0 To (gblAvaTaxTaxCodes.Count - 1)
                    xmltcw.WriteStartElement("TaxCodeRecord", "")
                    xmltcw.WriteStartElement("TaxCode", "")
                    xmltcw.WriteString(gblAvaTaxTaxCodes(ndx).TaxCode)
                    xmltcw.WriteEndElement()
                    xmltcw.WriteStartElement("Description", "")
                    xmltcw.WriteString(gblAvaTaxTaxCodes(ndx).Description)
                    xmltcw.WriteEndElement()
                    xmltcw.WriteEndElement() ' TaxCodeRecord
                Next ndx
            End If
            xmltcw.WriteEndElement() ' AvaTaxTaxCodes
            xmltcw.WriteEndDocument()
            xmltcw.Close()
            xmltcw = Nothing

        Catch ex As Exception
            MsgBox("Could not create AvaTaxTaxCodes.xml: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the company copy first. If the array is empty, ReadXMLTaxCodes then falls back to
    ''' the Data_Path copy to refill it before the company copy is written again.
    ''' </summary>
    Sub UpdateXmlTaxCodes()
        Try
            If File.Exists(gblSage50CompanyPath & "\" & AvaTaxTaxCodeFilename) Then System.IO.File.Delete(gblSage50CompanyPath & "\" & AvaTaxTaxCodeFilename)
            If gblAvaTaxTaxCodes.Count = 0 Then ReadXMLTaxCodes()
            CreateXmlTaxCodes()
        Catch ex As Exception
            MsgBox("Error in UpdateXmlTaxCodes: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads item tax codes from the company folder. If the file is missing, the table is built
    ''' through ASR.BuildTaxCodeItems and saved.
    ''' </summary>
    Sub ReadXMLItemTaxCodes()
        Dim xmltc As XmlTextReader
        Dim nodeName As String
        Dim nodeType As String
        Dim nodeValue As String
        Dim parentName As String
        Dim eof As Boolean

        If gblSage50CompanyPath <> "" Then
            Try
                If File.Exists(gblSage50CompanyPath & "\" & ItemTaxCodeFilename) Then
                    xmltc = New XmlTextReader(gblSage50CompanyPath & "\" & ItemTaxCodeFilename)
                    ' ignores all whitespaces
                    xmltc.WhitespaceHandling = WhitespaceHandling.None
                    ' These four Reads pass the declaration, the AvaTaxItemTaxCodes root and the
                    ' count start tag, and stop on the count's text.
                    xmltc.Read()
                    xmltc.Read()
                    xmltc.Read()
                    xmltc.Read()
                    If xmltc.HasValue Then
                        ' Unlike the tax code table, the count is kept in its own global.
                        ' CreateXmlItemTaxCodes uses that global to decide how many records to
                        ' write.
                        gblNumberOfItemTaxCodeRecords = CInt(xmltc.Value)
                    Else
                        gblNumberOfItemTaxCodeRecords = 0
                    End If
                    nodeName = ""
                    nodeType = ""
                    nodeValue = ""
                    ' With a count of 0 the array is not resized, but the writer then writes no
                    ' records because it goes by the count.
                    If gblNumberOfItemTaxCodeRecords > 0 Then
                        ReDim gblItemTaxCodes(0 To (gblNumberOfItemTaxCodeRecords - 1))
                        For ndx As Integer = 0 To (gblNumberOfItemTaxCodeRecords - 1)
                            eof = False
                            Dim foundParent As Boolean = False
                            parentName = ""
                            While eof = False
                                xmltc.Read()
                                If xmltc.EOF Then
                                    eof = True
                                Else
                                    nodeName = xmltc.Name
                                    nodeType = xmltc.NodeType.ToString
                                    If xmltc.HasValue Then
                                        nodeValue = xmltc.Value
                                    Else
                                        nodeValue = ""
                                    End If
                                    If nodeName = "ItemTaxCodeRecord" And nodeType = "EndElement" Then
                                        eof = True
                                        foundParent = False
                                    ElseIf nodeName = "ItemTaxCodeRecord" And nodeType = "Element" Then
                                        foundParent = True
                                    ElseIf foundParent And nodeType = "Element" Then
                                        parentName = nodeName
                                    ElseIf foundParent And nodeType = "Text" Then
                                        If parentName = "ItemID" Then
                                            gblItemTaxCodes(ndx).ItemID = nodeValue
                                        ElseIf parentName = "TaxCode" Then
                                            gblItemTaxCodes(ndx).TaxCode = nodeValue
                                        End If
                                    End If
                                End If
                            End While
                        Next ndx
                    End If

                    xmltc.Close()
                Else
                    ASR.BuildTaxCodeItems()
                    ' Writes the freshly built table so the next read finds the file.
                    CreateXmlItemTaxCodes()
                End If
            Catch ex As Exception
                MsgBox("Could not read AvaTaxItemTaxCodes.xml: " & ex.Message)
                ' The rewrite uses the globals as they stand, including any records this read
                ' filled before it failed.
                CreateXmlItemTaxCodes()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes gblNumberOfItemTaxCodeRecords entries from gblItemTaxCodes. The array must be at
    ''' least that long, and the count is written first so the reader can size its array.
    ''' </summary>
    Sub CreateXmlItemTaxCodes()

        If gblSage50CompanyPath <> "" Then
            Dim xmltcw As XmlTextWriter
            Try
                xmltcw = New XmlTextWriter(gblSage50CompanyPath & "\" & ItemTaxCodeFilename, Nothing)
                xmltcw.WriteStartDocument()
                xmltcw.WriteStartElement("AvaTaxItemTaxCodes")
                xmltcw.WriteStartElement("NumberOfItemTaxCodeRecords", "")
                xmltcw.WriteValue(gblNumberOfItemTaxCodeRecords)
                xmltcw.WriteEndElement()
                If gblNumberOfItemTaxCodeRecords > 0 Then
                    For ndx As Integer = 0 To (gblNumberOfItemTaxCodeRecords - 1)
                        xmltcw.WriteStartElement("ItemTaxCodeRecord", "")
                        xmltcw.WriteStartElement("ItemID", "")
                        xmltcw.WriteString(gblItemTaxCodes(ndx).ItemID)
                        xmltcw.WriteEndElement()
                        xmltcw.WriteStartElement("TaxCode", "")
                        xmltcw.WriteString(gblItemTaxCodes(ndx).TaxCode)
                        xmltcw.WriteEndElement()
                        xmltcw.WriteEndElement() ' ItemTaxCodeRecord
                    Next ndx
                End If
                xmltcw.WriteEndElement() ' AvaTaxItemTaxCodes
                xmltcw.WriteEndDocument()
                xmltcw.Close()
                xmltcw = Nothing
            Catch ex As Exception
                MsgBox("Could not create AvaTaxTaxCodes.xml: " & ex.Message)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Does not re-read afterwards, so the in-memory globals stay the source of truth.
    ''' </summary>
    Sub UpdateXmlItemTaxCodes()
        If gblSage50CompanyPath <> "" Then
            Try
                ' File.Delete does nothing when the file is absent, so the write below still runs.
                System.IO.File.Delete(gblSage50CompanyPath & "\" & ItemTaxCodeFilename)
                CreateXmlItemTaxCodes()
            Catch ex As Exception
                MsgBox("Error in UpdateXmlItemTaxCodes: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads each customer's entity use code and description from the company folder. If the file
    ''' is missing, the table is built through ASR.BuildCustomerEntityUseCodes and saved.
    ''' </summary>
    Sub ReadXMLCustomerEntityUseCodes()
        Dim xmlcei As XmlTextReader
        Dim nodeName As String
        Dim nodeType As String
        Dim nodeValue As String
        Dim parentName As String
        Dim eof As Boolean

        If gblSage50CompanyPath <> "" Then
            Try
                If File.Exists(gblSage50CompanyPath & "\" & CustomerEntityUseCodesFilename) Then
                    xmlcei = New XmlTextReader(gblSage50CompanyPath & "\" & CustomerEntityUseCodesFilename)
                    ' ignores all whitespaces
                    xmlcei.WhitespaceHandling = WhitespaceHandling.None
                    ' These four Reads pass the declaration, the AvaTaxCustomerEntityUseCodes root
                    ' and the count start tag, and stop on the count's text.
                    xmlcei.Read()
                    xmlcei.Read()
                    xmlcei.Read()
                    xmlcei.Read()
                    If xmlcei.HasValue Then
                        gblNumberOfCustomerRecords = CInt(xmlcei.Value)
                    Else
                        gblNumberOfCustomerRecords = 0
                    End If
                    nodeName = ""
                    nodeType = ""
                    nodeValue = ""
                    If gblNumberOfCustomerRecords > 0 Then
                        ' Sized from the stored count. If the file holds fewer CustomerRecord
                        ' elements, the extra entries stay at their defaults once end of file is
                        ' reached.
                        ReDim gblCustomers(0 To (gblNumberOfCustomerRecords - 1))
                        For ndx As Integer = 0 To (gblNumberOfCustomerRecords - 1)
                            eof = False
                            Dim foundParent As Boolean = False
                            parentName = ""
                            While eof = False
                                xmlcei.Read()
                                If xmlcei.EOF Then
                                    eof = True
                                Else
                                    nodeName = xmlcei.Name
                                    nodeType = xmlcei.NodeType.ToString
                                    If xmlcei.HasValue Then
                                        nodeValue = xmlcei.Value
                                    Else
                                        nodeValue = ""
                                    End If
                                    If nodeName = "CustomerRecord" And nodeType = "EndElement" Then
                                        eof = True
                                        foundParent = False
                                    ElseIf nodeName = "CustomerRecord" And nodeType = "Element" Then
                                        foundParent = True
                                    ElseIf foundParent And nodeType = "Element" Then
                                        parentName = nodeName
                                    ElseIf foundParent And nodeType = "Text" Then
                                        If parentName = "CustomerID" Then
                                            gblCustomers(ndx).CustomerID = nodeValue
                                        ElseIf parentName = "EntityUseCode" Then
                                            gblCustomers(ndx).EntityUseCode = nodeValue
                                        ElseIf parentName = "CodeDescription" Then
                                            gblCustomers(ndx).CodeDescription = nodeValue
                                        End If
                                    End If
                                End If
                            End While
                        Next ndx
                    End If

                    xmlcei.Close()
                Else
                    ASR.BuildCustomerEntityUseCodes()
                    CreateXmlCustomerEntityUseCodes()
                End If

            Catch ex As Exception
                MsgBox("Could not read AvaTaxCustomerEntityUseCodes.xml: " & ex.Message)
                ' Rewrites the file from the current globals after a failed read.
                CreateXmlCustomerEntityUseCodes()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes gblNumberOfCustomerRecords entries from gblCustomers, count first, in the element
    ''' order ReadXMLCustomerEntityUseCodes expects.
    ''' </summary>
    Sub CreateXmlCustomerEntityUseCodes()
        If gblSage50CompanyPath <> "" Then
            Dim xmlceuw As XmlTextWriter

            Try
                xmlceuw = New XmlTextWriter(gblSage50CompanyPath & "\" & CustomerEntityUseCodesFilename, Nothing)
                xmlceuw.WriteStartDocument()
                xmlceuw.WriteStartElement("AvaTaxCustomerEntityUseCodes")
                xmlceuw.WriteStartElement("NumberOfCustomerRecords", "")
                xmlceuw.WriteValue(gblNumberOfCustomerRecords)
                xmlceuw.WriteEndElement()
                If gblNumberOfCustomerRecords > 0 Then
                    For ndx As Integer = 0 To (gblNumberOfCustomerRecords - 1)
                        xmlceuw.WriteStartElement("CustomerRecord", "")
                        xmlceuw.WriteStartElement("CustomerID", "")
                        xmlceuw.WriteString(gblCustomers(ndx).CustomerID)
                        xmlceuw.WriteEndElement()
                        xmlceuw.WriteStartElement("EntityUseCode", "")
                        xmlceuw.WriteString(gblCustomers(ndx).EntityUseCode)
                        xmlceuw.WriteEndElement()
                        xmlceuw.WriteStartElement("CodeDescription", "")
                        xmlceuw.WriteString(gblCustomers(ndx).CodeDescription)
                        xmlceuw.WriteEndElement()
                        xmlceuw.WriteEndElement() ' CustomerRecord
                    Next ndx
                End If
                xmlceuw.WriteEndElement() ' AvaTaxCustomerEntityUseCodes
                xmlceuw.WriteEndDocument()
                xmlceuw.Close()
                xmlceuw = Nothing

            Catch ex As Exception
                MsgBox("Could not create AvaTaxCustomerEntityUseCodes.xml: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes and rewrites the file from the globals without re-reading it.
    ''' </summary>
    Sub UpdateXmlCustomerEntityUseCodes()
        If gblSage50CompanyPath <> "" Then
            Try
                System.IO.File.Delete(gblSage50CompanyPath & "\" & CustomerEntityUseCodesFilename)
                CreateXmlCustomerEntityUseCodes()
            Catch ex As Exception
                MsgBox("Error in UpdateXmlCustomerEntityUseCodes: " & ex.Message)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Loads the ten ship option slots from the company folder. If the file is missing, it builds
    ''' defaults through ASR and saves them.
    ''' </summary>
    Sub ReadXMLShipOptions()
        Dim xmlso As XmlTextReader
        Dim nodeName As String
        Dim nodeType As String
        Dim nodeValue As String
        Dim parentName As String
        Dim eof As Boolean

        If gblSage50CompanyPath <> "" Then
            Try
                If File.Exists(gblSage50CompanyPath & "\" & ShipOptionFilename) Then
                    xmlso = New XmlTextReader(gblSage50CompanyPath & "\" & ShipOptionFilename)
                    ' ignores all whitespaces
                    xmlso.WhitespaceHandling = WhitespaceHandling.None
                    ' Only two Reads here, because this file has no count element. They pass the
                    ' declaration and the ShipOptions root, so the loop's first Read reaches the
                    ' first ShipOption.
                    xmlso.Read()
                    xmlso.Read()
                    nodeName = ""
                    nodeType = ""
                    nodeValue = ""
                    parentName = ""
                    eof = False
                    Dim foundNumberParent As Boolean = False
                    ' Exactly ten slots are scanned. Each slot is cleared and then filled from the
                    ' next ShipOption element, and slots after end of file stay empty.
                    For ndx As Integer = 0 To 9
                        gblShipOptions(ndx).ShipMethod = ""
                        gblShipOptions(ndx).TaxCode = ""
                        ' An Index child overrides the loop position as the target slot. CInt
                        ' throws on non-numeric text, which sends the whole read to the Catch
                        ' below.
                        Dim numberNdx As Integer = ndx
                        eof = False
                        While eof = False
                            xmlso.Read()
                            If xmlso.EOF Then
                                eof = True
                            Else
                                nodeName = xmlso.Name
                                nodeType = xmlso.NodeType.ToString
                                If xmlso.HasValue Then
                                    nodeValue = xmlso.Value
                                Else
                                    nodeValue = ""
                                End If
                                If nodeName = "ShipOption" And nodeType = "EndElement" Then
                                    eof = True
                                    foundNumberParent = False
                                ElseIf nodeName = "ShipOption" And nodeType = "Element" Then
                                    foundNumberParent = True
                                ElseIf foundNumberParent And nodeType = "Element" Then
                                    parentName = nodeName
                                ElseIf foundNumberParent And nodeType = "Text" Then
                                    If parentName = "Index" Then
                                        numberNdx = CInt(nodeValue)
                                    ElseIf parentName = "ShipMethod" Then
                                        gblShipOptions(numberNdx).ShipMethod = nodeValue
                                    ElseIf parentName = "TaxCode" Then
                                        gblShipOptions(numberNdx).TaxCode = nodeValue
                                    End If
                                End If
                            End If
                        End While
                    Next ndx
                    xmlso.Close()
                Else
                    ' Default ship options: the methods come from the accounting data, and every
                    ' slot gets tax code "FR" before the file is written.
                    ASR.GetShipMethods()
                    For ndx As Integer = 0 To 9
                        gblShipOptions(ndx).TaxCode = "FR"
                    Next ndx
                    CreateXmlShipOptions()
                End If
            Catch ex As Exception
                MsgBox("Could not read AvaTaxShipOptions.xml: " & ex.Message)
                CreateXmlShipOptions()

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes all ten slots in order, with Index equal to the slot number, so ReadXMLShipOptions
    ''' puts each record back into the same slot.
    ''' </summary>
    Sub CreateXmlShipOptions()

        If gblSage50CompanyPath <> "" Then
            Dim xmlsow As XmlTextWriter
            Try
                xmlsow = New XmlTextWriter(gblSage50CompanyPath & "\" & ShipOptionFilename, Nothing)
                xmlsow.WriteStartDocument()
                xmlsow.WriteStartElement("ShipOptions", "")
                For counter As Integer = 0 To 9
                    xmlsow.WriteStartElement("ShipOption", "")
                    xmlsow.WriteStartElement("Index", "")
                    xmlsow.WriteString(counter.ToString)
                    xmlsow.WriteEndElement()
                    xmlsow.WriteStartElement("ShipMethod", gblShipOptions(counter).ShipMethod)
                    xmlsow.WriteString(gblShipOptions(counter).ShipMethod)
                    xmlsow.WriteEndElement()
                    xmlsow.WriteStartElement("TaxCode", gblShipOptions(counter).TaxCode)
                    xmlsow.WriteString(gblShipOptions(counter).TaxCode)
                    xmlsow.WriteEndElement()
                    xmlsow.WriteEndElement() ' ShipOption
                Next counter
                xmlsow.WriteEndElement() ' ShipOptions
                xmlsow.WriteEndDocument()
                xmlsow.Close()
                xmlsow = Nothing

            Catch ex As Exception
                MsgBox("Could not create AvaTaxShipOptions.xml: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes and rewrites the ship options file from gblShipOptions without re-reading it.
    ''' </summary>
    Sub UpdateXmlShipOptions()
        If gblSage50CompanyPath <> "" Then
            Try
                System.IO.File.Delete(gblSage50CompanyPath & "\" & ShipOptionFilename)
                CreateXmlShipOptions()
            Catch ex As Exception
                MsgBox("Error in UpdateXmlShipOptions: " & ex.Message)
            End Try
        End If
    End Sub


End Module
End Namespace
