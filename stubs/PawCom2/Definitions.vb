' Stand-in for the PawCom2 Sage 50 data library: the file names, status values, licence check and
' helper functions that the program uses.
Imports System.Text.RegularExpressions

Namespace PawCom2

''' <summary>
''' The names of the company's data files.
''' </summary>
Public Class ptf
    Public ReadOnly Customer As String = "Customer.dat"
    Public ReadOnly LineItem As String = "LineItem.dat"
    Public ReadOnly JrnlHdr As String = "JrnlHdr.dat"
    Public ReadOnly JrnlRow As String = "JrnlRow.dat"
    Public ReadOnly General As String = "General.dat"
    Public ReadOnly Employee As String = "Employee.dat"
    Public ReadOnly CompanyInformation As String = "Company.dat"
    Public ReadOnly SalesTaxCode As String = "TaxCode.dat"
    Public ReadOnly TaxAuthority As String = "TaxAuth.dat"
    Public ReadOnly Chart As String = "Chart.dat"
    Public ReadOnly Vendor As String = "Vendor.dat"
    Public ReadOnly Address As String = "Address.dat"
End Class

''' <summary>
''' Btrieve status values; every status other than OK is a failure.
''' </summary>
Public Class bts
    Public Const OK As Short = 0
End Class

''' <summary>
''' The library's licence check. This stand-in has no licence to grant: it always refuses.
''' </summary>
Public Class Registration
    Private Authorized As Boolean

    Public Sub sb_CheckAuthorization(AppId As String, Key As String)
        Authorized = False
    End Sub

    Public ReadOnly Property IsAuthorized3P As Boolean
        Get
            Return Authorized
        End Get
    End Property
End Class

End Namespace

Namespace PawCom2.PublicDefinitions

Public Module PublicFunctions

    ''' <summary>
    ''' The Sage 50 release of the company's data, kept in its company information record; 0 when
    ''' it cannot be read.
    ''' </summary>
    Public Function PeachtreeVersion(CompanyPath As String) As Integer
        Dim handle As New Btrieve
        If handle.btOpen(CompanyPath & "\" & New ptf().CompanyInformation, -2S) <> bts.OK Then Return 0
        Dim version As Integer = 0
        If handle.btStepFirst(0) = bts.OK Then version = CInt(handle.Number("PeachtreeVersion"))
        handle.btClose()
        Return version
    End Function

    ''' <summary>
    ''' The reference after the given one: its last run of digits goes up by one and keeps its width
    ''' ("INV-0099" gives "INV-0100"); a reference without digits gets a 1 appended.
    ''' </summary>
    Public Function IncrementNumber(Number As String) As String
        Dim digits As Match = Regex.Match(If(Number, ""), "(\d+)(\D*)$")
        If Not digits.Success Then Return Number & "1"
        Dim run As String = digits.Groups(1).Value
        Dim nextValue As String = (Decimal.Parse(run) + 1).ToString().PadLeft(run.Length, "0"c)
        Return Number.Substring(0, digits.Index) & nextValue & digits.Groups(2).Value
    End Function

End Module

End Namespace
