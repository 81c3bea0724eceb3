' Holds the header of a tax invoice as a plain data class with no logic. Each public property
' carries a Persian DisplayName, which System.ComponentModel consumers such as property grids and
' data binding show as the visible label. Numeric fields use nullable types, so an unset value
' (Nothing) stays distinct from zero.
Imports System.ComponentModel

Namespace TaxCollector
Public Class TaxCollectorInvoiceHeaderModel
    <DisplayName("شماره منحصر بفرد مالیاتی")>
    Public Property taxid As String
    <DisplayName("تاریخ و زمان صدور میلادی")>
    Public Property indatim As Long?
    <DisplayName("نوع صورتحساب")>
    Public Property inty As Integer?
    <DisplayName("سریال صورتحساب داخلی حافظه مالیاتی")>
    Public Property inno As String
    <DisplayName("شماره منحصر بفرد صورتحساب مالیاتی مرجع")>
    Public Property irtaxid As String
    <DisplayName("الگوی صورتحساب")>
    Public Property inp As Integer?
    <DisplayName("موضوع صورتحساب")>
    Public Property ins As Integer?
    <DisplayName("شماره اقتصادی فروشنده")>
    Public Property tins As String
    <DisplayName("نوع شخص خریدار")>
    Public Property tob As Integer?
    <DisplayName("شماره/شناسه ملی/شناسه مشارکت مدنی/کد فراگیر")>
    Public Property bid As String
    <DisplayName("شماره اقتصادی خریدار")>
    Public Property tinb As String
    <DisplayName("کد شعبه فروشنده")>
    Public Property sbc As String
    <DisplayName("کد پستی خریدار")>
    Public Property bpc As String
    <DisplayName("کد شعبه خریدار")>
    Public Property bbc As String
    <DisplayName("نوع پرواز")>
    Public Property ft As Integer?
    <DisplayName("شماره گذرنامه خریدار")>
    Public Property bpn As String
    <DisplayName("شماره پروانه گمرکی")>
    Public Property scln As String
    <DisplayName("کد گمرک محل اظهار فروشنده")>
    Public Property scc As String
    <DisplayName("شماره کوتاژ اظهار نامه گمرکی")>
    Public Property cdcn As String
    <DisplayName("تاریخ کوتاژ اظهارنامه گمرکی")>
    Public Property cdcd As Long?
    <DisplayName("شناسه یکتای ثبت قرارداد فرونشده")>
    Public Property crn As String
    <DisplayName("شماره اشتراک/شناسه قبض بهره بردار")>
    Public Property billid As String
    <DisplayName("مجموع مبلغ قبل از کسر تخفیف")>
    Public Property tprdis As Long?
    <DisplayName("مجموع تخفیفات")>
    Public Property tdis As Long?
    <DisplayName("مجموع مبلغ پس از کسر تخفیفات")>
    Public Property tadis As Long?
    <DisplayName("مجموع مالیات بر ارزش افزوده")>
    Public Property tvam As Long?
    <DisplayName("مجموع سایر مالیات ، عوارض و وجوه قانونی")>
    Public Property todam As Long?
    <DisplayName("مجموع صورتحساب")>
    Public Property tbill As Long?
    <DisplayName("مجموع وزن خالص")>
    Public Property tonw As Double?
    <DisplayName("مجموع ارزش ریالی")>
    Public Property torv As Long?
    <DisplayName("مجموع ارزش ارزی")>
    Public Property tocv As Long?
    <DisplayName("روش تسویه")>
    Public Property setm As Integer?
    <DisplayName("مبلغ پرداختی نقدی")>
    Public Property cap As Long?
    <DisplayName("مبلغ نسیه")>
    Public Property insp As Long?
    <DisplayName("مجموع سهم مالیات بر ارزش افزوده از پرداخت")>
    Public Property tvop As Long?
    <DisplayName("مالیات موضوع ماده 17")>
    Public Property tax17 As Long?
End Class
End Namespace
