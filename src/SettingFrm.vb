' Settings screen that loads the single stored Setting when it opens and writes it back when
' confirmed. On save, the entered ID is first looked up in a fixed table of client IDs paired with
' labels. A match sets EntryFrm's label, and no match only warns. The record is then either edited
' or added through SettingBl, and the form closes only if that write succeeded.
Imports Tax_Collector_App.Tax_Collector_App.Models
Public Class SettingFrm
    Public Sub button2_Click(sender As Object, e As EventArgs) Handles button2.Click
    ' New String(100) makes 101 slots, indices 0 to 100, but only 0 to 41 are filled and the rest
    ' stay Nothing.
    Dim EN As String() = New String(100) {}
    Dim FA As String() = New String(100) {}

        ' Some IDs carry a leading asterisk that Trim does not remove, so the typed ID must
        ' include it to match.
        EN(0) = "*CLIENT_ID_00"
        FA(0) = "مشتری 1"
        EN(1) = "CLIENT_ID_01"
        FA(1) = "مشتری 2"
        EN(2) = "CLIENT_ID_02"
        FA(2) = "مشتری 3"
        EN(3) = "CLIENT_ID_03"
        FA(3) = "مشتری 4"
        EN(4) = "CLIENT_ID_04"
        FA(4) = "مشتری 5"
        EN(5) = "*CLIENT_ID_05"
        FA(5) = "مشتری 6"
        EN(6) = "CLIENT_ID_06"
        FA(6) = "مشتری 7"
        EN(7) = "CLIENT_ID_07"
        FA(7) = "مشتری 8"
        EN(8) = "*CLIENT_ID_08"
        FA(8) = "مشتری 9"
        EN(9) = "CLIENT_ID_09"
        FA(9) = "مشتری 10"
        EN(10) = "CLIENT_ID_10"
        FA(10) = "مشتری 11"
        EN(11) = "CLIENT_ID_11"
        FA(11) = "مشتری 12"
        EN(12) = "*CLIENT_ID_12"
        FA(12) = "مشتری 13"
        EN(13) = "*CLIENT_ID_13"
        FA(13) = "مشتری 14"
        EN(14) = "CLIENT_ID_14"
        FA(14) = "مشتری 15"
        EN(15) = "CLIENT_ID_15"
        FA(15) = "مشتری 16"
        EN(16) = "CLIENT_ID_16"
        FA(16) = "مشتری 17"
        EN(17) = "CLIENT_ID_17"
        FA(17) = "مشتری 18"
        EN(18) = "CLIENT_ID_18"
        FA(18) = "مشتری 19"
        EN(19) = "*CLIENT_ID_19"
        FA(19) = "مشتری 20"
        EN(20) = "CLIENT_ID_20"
        FA(20) = "مشتری 21"
        EN(21) = "CLIENT_ID_21"
        FA(21) = "مشتری 22"
        EN(22) = "CLIENT_ID_22"
        FA(22) = "مشتری 23"
        EN(23) = "CLIENT_ID_23"
        FA(23) = "مشتری 24"
        EN(24) = "CLIENT_ID_24"
        FA(24) = "مشتری 25"
        EN(25) = "*CLIENT_ID_25"
        FA(25) = "مشتری 26"
        EN(26) = "*CLIENT_ID_26"
        FA(26) = "مشتری 27"
        EN(27) = "CLIENT_ID_27"
        FA(27) = "مشتری 28"
        EN(28) = "CLIENT_ID_28"
        FA(28) = "مشتری 25"
        EN(29) = "*CLIENT_ID_29"
        FA(29) = "مشتری 30"
        EN(30) = "CLIENT_ID_30"
        FA(30) = "مشتری 31"
        EN(31) = "CLIENT_ID_31"
        FA(31) = "مشتری 32"
        EN(32) = "*CLIENT_ID_32"
        FA(32) = "مشتری 33"
        EN(33) = "CLIENT_ID_33"
        FA(33) = "مشتری 34"
        EN(34) = "CLIENT_ID_34"
        FA(34) = "مشتری 35"
        EN(35) = "CLIENT_ID_35"
        FA(35) = "مشتری 36"
        EN(36) = "CLIENT_ID_36"
        FA(36) = "مشتری 37"
        EN(37) = "CLIENT_ID_37"
        FA(37) = "مشتری 38"
        EN(38) = "CLIENT_ID_38"
        FA(38) = "مشتری 39"
        EN(39) = "CLIENT_ID_39"
        FA(39) = "مشتری 40"
        EN(40) = "CLIENT_ID_40"
        FA(40) = "مشتری 41"
        EN(41) = "CLIENT_ID_41"
        FA(41) = "مشتری 42"


        ' Only the first match counts. For example, "  CLIENT_ID_03 " trims to "CLIENT_ID_03",
        ' matches index 3, and shows FA(3). Trim turns an unfilled slot's Nothing into "", so a
        ' blank ID matches index 42 and clears the label.
        For i As Integer = 0 To 100
            If Trim(EN(i)) = Trim(userNameTxt.Text) Then
                EntryFrm.nam.Text = FA(i)
                EntryFrm.nam.Refresh()
                ' Jumping straight to SaveSettings is what skips the warning for a registered ID.
                GoTo SaveSettings
            End If
        Next
        ' The message only warns. Execution falls through to SaveSettings, so an unregistered ID is
        ' still saved.
        MsgBox("این شناسه یکتا در نرم افزار کیمیا ثبت نشده است", MsgBoxStyle.OkOnly, "خروج از نرم افزار")
SaveSettings:

        Dim bl = New SettingBl()
        Dim sr = bl.GetOne()
        Dim saved As Boolean
        ' At most one Setting is kept. An existing one is updated in place, otherwise a new one is
        ' inserted, and both paths report success as a Boolean.
        If sr IsNot Nothing Then
            sr.IsSandBox = isSandBox.Checked
            sr.PrivateKey = privateKeyTxt.Text
            sr.UserName = userNameTxt.Text
            saved = bl.Edit(sr)
        Else

            sr = New Setting()
            sr.IsSandBox = isSandBox.Checked
            sr.PrivateKey = privateKeyTxt.Text
            sr.UserName = userNameTxt.Text
            saved = bl.Add(sr)
        End If
        ' A failed write is told and keeps the screen open with what was entered.
        If Not saved Then
            MsgBox("تنظیمات ذخیره نشد")
            Exit Sub
        End If
        Me.Close()
    End Sub

    Public Sub button1_Click(sender As Object, e As EventArgs) Handles button1.Click
        Me.Close()
    End Sub

    Private Sub SettingFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim bl = New SettingBl()
        Dim sr = bl.GetOne()
        ' With nothing stored yet, a default Setting fills the controls: sandbox unchecked and the
        ' text boxes empty.
        If sr Is Nothing Then
            sr = New Setting()
        End If
        isSandBox.Checked = sr.IsSandBox
        privateKeyTxt.Text = sr.PrivateKey
        userNameTxt.Text = sr.UserName

        ' The loaded user name is copied to EntryFrm, even when the user later cancels.
        EntryFrm.TextBox1.Text = userNameTxt.Text
    End Sub
End Class
