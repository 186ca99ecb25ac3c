Namespace AvaTax_for_Sage_50
Public Class Sage50CompanyDataModel

    ''' <summary>
    ''' Created with each instance, so Address fields can be set without first assigning one.
    ''' </summary>
    Public Address As New Sage50AddressModel

    ''' <summary>
    ''' not implimented
    ''' </summary>
    ''' <remarks>99.9% sure this needs to be a long, but the data we got was returning Int16 data only</remarks>
    Public CompanyTypeIndex As Short
    Public Email As String
    ''' <summary>
    ''' FEIN and SEIN are free text, and no format is checked.
    ''' </summary>
    Public FEIN As String

    ''' <summary>
    ''' not implimented
    ''' </summary>
    Public IsCashBasis As Boolean

    ''' <summary>
    ''' you really only should display this, don't set it or get it if you have a record number
    ''' </summary>
    Public Name As String

    ''' <summary>
    ''' not implimented
    ''' </summary>
    ''' <remarks>100% sure this is an Int16</remarks>
    Public PostingType As Short
    Public SEIN As String
    Public WebSite As String
End Class
End Namespace
