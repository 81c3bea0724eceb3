Imports System.ComponentModel

Namespace TaxCollector
    ''' <summary>
    ''' One line of an invoice. Every amount, rate and fee is a nullable Long, so a field left unset
    ''' stays Nothing and is not the same as zero. Amounts therefore hold whole numbers only, with
    ''' no fractional part. The quantity am is the exception: it is a plain Double that cannot be
    ''' null, so an unset quantity reads as 0 and still allows fractions such as 2.5. Net weight nw
    ''' is also a Double but is nullable. Several fields are totals derived from others, such as the
    ''' amounts before and after discount, the VAT amount, and the line total. Nothing here computes
    ''' them or checks them against each other, so whoever fills the line must keep them consistent.
    ''' The DisplayName attributes give the labels that ComponentModel-aware Windows Forms controls
    ''' show in place of the short property names.
    ''' </summary>
    Public Class TaxCollectorInvoiceBodyModel

        ''' <summary>
        ''' شناسه کالا / خدمت
        ''' </summary>
        <DisplayName("شناسه کالا / خدمت")>
        Public Property sstid As String
        ''' <summary>
        ''' شرح کالا/خدمت
        ''' </summary>
        <DisplayName("شرح کالا/خدمت")>
        Public Property sstt As String
        ''' <summary>
        ''' تعداد/مقدار
        ''' </summary>
        <DisplayName("تعداد/مقدار")>
        Public Property am As Double
        ''' <summary>
        ''' واحد اندازه گیری
        ''' </summary>
        <DisplayName("واحد اندازه گیری")>
        Public Property mu As String
        ''' <summary>
        ''' وزن خالص
        ''' </summary>
        <DisplayName("وزن خالص")>
        Public Property nw As Double?
        ''' <summary>
        ''' میلغ واحد
        ''' </summary>
        <DisplayName("میلغ واحد")>
        Public Property fee As Long?
        ''' <summary>
        ''' میزن ارز
        ''' </summary>
        <DisplayName("میزن ارز")>
        Public Property cfee As Long?
        ''' <summary>
        ''' نوع ارز
        ''' </summary>
        <DisplayName("نوع ارز")>
        Public Property cut As String
        ''' <summary>
        ''' نرخ برابری ارز با ریال
        ''' </summary>
        <DisplayName("نرخ برابری ارز با ریال")>
        Public Property exr As Long?
        ''' <summary>
        ''' ارزش ریالی کالا
        ''' </summary>
        <DisplayName("ارزش ریالی کالا")>
        Public Property ssrv As Long?
        ''' <summary>
        ''' ارزش ارزی کالا
        ''' </summary>
        <DisplayName("ارزش ارزی کالا")>
        Public Property sscv As Long?
        ''' <summary>
        ''' مبلغ قبل از تخفیف
        ''' </summary>
        <DisplayName("مبلغ قبل از تخفیف")>
        Public Property prdis As Long?
        ''' <summary>
        ''' مبلغ تخفیف
        ''' </summary>
        <DisplayName("مبلغ تخفیف")>
        Public Property dis As Long?
        ''' <summary>
        ''' مبلغ بعد از تخفیف
        ''' </summary>
        <DisplayName("مبلغ بعد از تخفیف")>
        Public Property adis As Long?
        ''' <summary>
        ''' نرخ مالیات بر ارزش افزوده
        ''' </summary>
        <DisplayName("نرخ مالیات بر ارزش افزوده")>
        Public Property vra As Long?
        ''' <summary>
        ''' مبلغ مالیات بر ارزش افزوده
        ''' </summary>
        <DisplayName("مبلغ مالیات بر ارزش افزوده")>
        Public Property vam As Long?
        ''' <summary>
        ''' موضوع سایر مالیات و عوارض
        ''' </summary>
        <DisplayName("موضوع سایر مالیات و عوارض")>
        Public Property odt As String
        ''' <summary>
        ''' نرخ سایر مالیات و عوارض
        ''' </summary>
        <DisplayName("نرخ سایر مالیات و عوارض")>
        Public Property odr As Long?
        ''' <summary>
        ''' مبلغ سایر مالیات و عوارض
        ''' </summary>
        <DisplayName("مبلغ سایر مالیات و عوارض")>
        Public Property odam As Long?
        ''' <summary>
        ''' موضوع سایر وجود قانونی
        ''' </summary>
        <DisplayName("موضوع سایر وجود قانونی")>
        Public Property olt As String
        ''' <summary>
        ''' نرخ سایر وجود قانونی
        ''' </summary>
        <DisplayName("نرخ سایر وجود قانونی")>
        Public Property olr As Long?
        ''' <summary>
        ''' مبلغ سایر وجود قانونی
        ''' </summary>
        <DisplayName("مبلغ سایر وجود قانونی")>
        Public Property olam As Long?
        ''' <summary>
        ''' اجرت ساخت
        ''' </summary>
        <DisplayName("اجرت ساخت")>
        Public Property consfee As Long?
        ''' <summary>
        ''' سود فروض
        ''' </summary>
        <DisplayName("سود فروض")>
        Public Property spro As Long?
        ''' <summary>
        ''' حق العمل
        ''' </summary>
        <DisplayName("حق العمل")>
        Public Property bros As Long?
        ''' <summary>
        ''' جمع کل اجرت ، حق العمل  و سود
        ''' </summary>
        <DisplayName("جمع کل اجرت ، حق العمل  و سود")>
        Public Property tcpbs As Long?
        ''' <summary>
        ''' سهم نقدی از پرداخت
        ''' </summary>
        <DisplayName("سهم نقدی از پرداخت")>
        Public Property cop As Long?
        ''' <summary>
        ''' سهم مالیات بر ارزش افزوده از پرداخت
        ''' </summary>
        <DisplayName("سهم مالیات بر ارزش افزوده از پرداخت")>
        Public Property vop As Long?
        ''' <summary>
        ''' شناسه یکتای ثبت حق العمل کاری
        ''' </summary>
        <DisplayName("شناسه یکتای ثبت حق العمل کاری")>
        Public Property bsrn As String
        ''' <summary>
        ''' مبلغ کل کالا / خدمات
        ''' </summary>
        <DisplayName("مبلغ کل کالا / خدمات")>
        Public Property tsstam As Long?
    End Class
End Namespace
