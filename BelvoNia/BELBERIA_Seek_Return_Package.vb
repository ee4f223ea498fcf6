' Two data classes with no logic: a body of order identifiers, status, date and amount fields, and
' a per-product coupon detail type held in a list inside that body. Every scalar is a String that
' starts as empty, so a field that is never set reads as "" rather than Nothing.
Imports Newtonsoft.Json
Imports System.Web
Imports JsonClass
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Public Class BELBERIA_Seek_Return_body
    Public Property merNo As String = ""
    Public Property strNo As String = ""
    Public Property strName As String = ""
    Public Property orderStatus As String = ""
    Public Property orderDate As String = ""
    Public Property merOrderNo As String = ""
    Public Property belberiaOrderNo As String = ""
    ''' <summary>
    ''' Amounts are stored as text, so any arithmetic or comparison needs an explicit numeric
    ''' conversion first.
    ''' </summary>
    Public Property totalAmt As String = ""
    Public Property bonusPoint As String = ""
    Public Property receivableAmt As String = ""
    Public Property commissionAmt As String = ""
    Public Property invoiceAmt As String = ""
    Public Property couponAmt As String = ""
    Public Property couponBelberiaSubsidyAmt As String = ""
    Public Property couponMerSubsidyAmt As String = ""
    Public Property coupons As String = ""
    Public Property actualAmt As String = ""
    Public Property randomDiscountAmt As String = ""
    Public Property fullDiscountAmt As String = ""
    Public Property fullDiscountMerSubsidyAmt As String = ""
    Public Property fullDiscountBelberiaSubsidyAmt As String = ""
    Public Property voucherAmt As String = ""
    Public Property voucherBelberiaSubsidyAmt As String = ""
    Public Property voucherMerSubsidyAmt As String = ""
    ''' <summary>
    ''' This list starts empty, so callers can loop over it or Add to it without a Nothing check
    ''' unless it is reassigned.
    ''' </summary>
    Public Property couponDetail As New List(Of BELBERIA_Seek_Return_couponDetail)
End Class
Public Class BELBERIA_Seek_Return_couponDetail

    Public Property productNo As String = ""
    Public Property merProductNo As String = ""
    Public Property productName As String = ""
    Public Property couponNo As String = ""
    Public Property buyAmt As String = ""
    Public Property ticketAmt As String = ""
    Public Property settlementAmt As String = ""
End Class
