Imports Tax_Collector_App

''' <summary>
''' Drives SettingFrm on the UI thread and calls its button handlers directly.
''' </summary>
Public Class SettingsTests
    <Fact>
    Public Sub SaveAddsTheFirstRowEditsItLaterAndTheNextLoadReadsItBack()
        Ui.Run(Sub()
                   Database.Reset()
                   Dim first As New SettingFrm()
                   first.Show()
                   first.userNameTxt.Text = "A11216"
                   Ui.Part(Of TextBox)(first, "privateKeyTxt").Text = "first key"
                   Ui.Part(Of CheckBox)(first, "isSandBox").Checked = True
                   ' button2 saves the fields; with no settings row yet it adds one, and after a
                   ' save the form is closed.
                   first.button2_Click(first, EventArgs.Empty)
                   ' An unregistered ID only warns, and is saved all the same.
                   Assert.Equal({"این شناسه یکتا در نرم افزار کیمیا ثبت نشده است"}, Ui.Messages)
                   Assert.True(first.IsDisposed)

                   Dim second As New SettingFrm()
                   second.Show()
                   ' A new form loads the saved row into its fields.
                   Assert.Equal("A11216", second.userNameTxt.Text)
                   Assert.Equal("first key", Ui.Part(Of TextBox)(second, "privateKeyTxt").Text)
                   Assert.True(Ui.Part(Of CheckBox)(second, "isSandBox").Checked)
                   second.userNameTxt.Text = "CLIENT_ID_01"
                   Ui.Part(Of CheckBox)(second, "isSandBox").Checked = False
                   second.button2_Click(second, EventArgs.Empty)

                   ' The registered ID gives no further message, so the first warning is still the
                   ' only one.
                   Assert.Single(Ui.Messages)
                   ' The second save edited the existing row instead of adding another.
                   Assert.Equal(1, OleDb.ExecuteReader("Select * from Settings", Nothing).Rows.Count)
                   Dim stored = New SettingBl().GetOne()
                   Assert.Equal("CLIENT_ID_01", stored.UserName)
                   Assert.False(stored.IsSandBox)

                   Dim third As New SettingFrm()
                   third.Show()
                   ' button1 closes the form, which ends disposed.
                   third.button1_Click(third, EventArgs.Empty)
                   Assert.True(third.IsDisposed)
               End Sub)
    End Sub

    <Fact>
    Public Sub ASaveClosesTheDatabaseAgainAndAFailedOneIsToldWithTheScreenLeftOpen()
        Ui.Run(Sub()
                   Database.Reset()
                   Dim first As New SettingFrm()
                   first.Show()
                   first.userNameTxt.Text = "CLIENT_ID_01"
                   first.button2_Click(first, EventArgs.Empty)
                   ' After a save, /proc lists no open handle on the database file.
                   Assert.Equal(0, Database.OpenHandles())

                   ' Writing text over the file makes the next save fail, and the form reports it
                   ' and stays open.
                   IO.File.WriteAllText(Database.FilePath, "not a database")
                   Dim damaged As New SettingFrm()
                   damaged.Show()
                   damaged.button2_Click(damaged, EventArgs.Empty)
                   Assert.Equal({"تنظیمات ذخیره نشد"}, Ui.Messages)
                   Assert.False(damaged.IsDisposed)
               End Sub)
    End Sub
End Class
