Imports System.ComponentModel

Namespace TaxCollector
    ''' <summary>
    ''' One payment record of an invoice. Card, terminal, tracking and identity numbers are strings,
    ''' so leading zeros survive. The payment method pmt and the transaction time pdt are nullable
    ''' Long values. Because pdt is a number and not a DateTime, its encoding must be agreed by
    ''' whoever fills and reads it.
    ''' </summary>
    Public Class TaxCollectorInvoicePaymentsModel
        ''' <summary>
        ''' شماره سویچ پرداخت
        ''' </summary>
        <DisplayName("شماره سویچ پرداخت")>
        Public Property iinn As String
        ''' <summary>
        ''' شماره پذیرنده فروشگاهی
        ''' </summary>
        <DisplayName("شماره پذیرنده فروشگاهی")>
        Public Property acn As String
        ''' <summary>
        ''' شماره پایانه
        ''' </summary>
        <DisplayName("شماره پایانه")>
        Public Property trmn As String
        ''' <summary>
        ''' روش پرداخت
        ''' </summary>
        <DisplayName("روش پرداخت")>
        Public Property pmt As Long?
        ''' <summary>
        ''' شماره پیگیری
        ''' </summary>
        <DisplayName("شماره پیگیری")>
        Public Property trn As String
        ''' <summary>
        ''' شماره کارت پرداخت کننده صورتحساب
        ''' </summary>
        <DisplayName("شماره کارت پرداخت کننده صورتحساب")>
        Public Property pcn As String
        ''' <summary>
        ''' شماره/شناسه ملی/کد فراگیر اتباع غیر ایرانی پرداخت کننده صورتحساب
        ''' </summary>
        <DisplayName("شماره/شناسه ملی/کد فراگیر اتباع غیر ایرانی پرداخت کننده صورتحساب")>
        Public Property pid As String
        ''' <summary>
        ''' تاریخ و زمان تراکنش
        ''' </summary>
        <DisplayName("تاریخ و زمان تراکنش")>
        Public Property pdt As Long?
        ''' <summary>
        ''' مبلغ پرداختی
        ''' </summary>
        <DisplayName("مبلغ پرداختی")>
        Public Property pv As Long?
    End Class
End Namespace
