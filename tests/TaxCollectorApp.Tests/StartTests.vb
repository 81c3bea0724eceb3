Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices
Imports Tax_Collector_App

''' <summary>
''' Builds and runs the program's main window through the application framework, as the program
''' starts.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub TheMainWindowShowsTheStoredClientAndSavesTheSettingsAgain()
        Ui.Run(Sub()
                   Database.Reset()
                   Dim stored As New SettingBl()
                   stored.Add(New Tax_Collector_App.Tax_Collector_App.Models.Setting With {.UserName = "CLIENT_ID_01", .PrivateKey = "key", .IsSandBox = True})

                   Dim app As New Global.Tax_Collector_App.My.MyApplication()
                   ' OnCreateMainForm is not public, so reflection calls it to build the main form
                   ' without starting a message loop, and MainForm is then read from
                   ' WindowsFormsApplicationBase.
                   app.GetType().GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
                   Dim main = CType(GetType(WindowsFormsApplicationBase).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app), EntryFrm)
                   main.Show()

                   Assert.True(main.Visible)
                   Assert.Equal("مشتری 2", main.nam.Text)
                   Assert.Equal("CLIENT_ID_01", main.Controls("TextBox1").Text)
                   Assert.Empty(Ui.Messages)
                   ' Showing the main window saves the settings again, editing the one row and
                   ' keeping IsSandBox True.
                   Assert.Equal(1, OleDb.ExecuteReader("Select * from Settings", Nothing).Rows.Count)
                   Assert.True(stored.GetOne().IsSandBox)
               End Sub)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        Database.Reset()
        Dim app As New Global.Tax_Collector_App.My.MyApplication()
        ' app.Run blocks until the program ends, so it runs on its own STA thread, which the test
        ' joins at the end.
        Dim program As New Threading.Thread(Sub() app.Run({}))
        program.SetApartmentState(Threading.ApartmentState.STA)
        program.Start()
        Dim mainForm = GetType(WindowsFormsApplicationBase).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim main As Form = Nothing
        ' Waits up to about 30 seconds (300 tries of 100 ms) until the main form exists, has a
        ' handle and is visible.
        For waited = 1 To 300
            main = CType(mainForm.GetValue(app), Form)
            If main IsNot Nothing AndAlso main.IsHandleCreated AndAlso main.Visible Then Exit For
            Threading.Thread.Sleep(100)
        Next

        ' The handler has to run on the program's thread, so Invoke sends it there, and the thread
        ' must then end within 30 seconds.
        main.Invoke(Sub() Ui.Click(main, "button12_Click"))
        Assert.True(program.Join(TimeSpan.FromSeconds(30)))
    End Sub
End Class
