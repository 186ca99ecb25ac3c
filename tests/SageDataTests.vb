Imports Avalara.AvaTax.RestClient

''' <summary>
''' Reading and writing the sample company through AccountingSoftwareRoutines, as the program calls
''' it.
''' </summary>
Public Class SageDataTests
    Inherits Fixture

    <Fact>
    Public Sub ListsEachAvaTaxDocumentOfTheOpenPeriodOnce()
        Dim found As Dictionary(Of String, TransactionModel) = Documents()
        Assert.Equal({"1001", "1002", "1003", "CM-1001", "SO-2001", "Q-3001", "RC-501"}, found.Keys.ToArray)
        Assert.Equal("101:1:Sales Invoice", found("1001").referenceCode)
        Assert.Equal("104:1:Sales Credit Memo", found("CM-1001").referenceCode)
        Assert.Equal(DocumentType.ReturnInvoice, found("CM-1001").type)
        Assert.Equal("105:2:Sales Order", found("SO-2001").referenceCode)
        Assert.Equal("106:4:Quote", found("Q-3001").referenceCode)
        Assert.Equal("107:1:Receipt", found("RC-501").referenceCode)
        Assert.Equal(165D, found("1001").totalAmount.Value)
        Assert.Equal(5D, found("1001").totalTax.Value)
        Assert.Equal(DocumentStatus.Posted, found("1001").status)
        Assert.Equal(DocumentStatus.Temporary, found("1003").status)
        Assert.Equal("RS-77821", found("1003").exemptNo)
        Assert.Equal("RKIM", found("1001").salespersonCode)
    End Sub

End Class
