Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices
Imports Tax_Collector_App

Public Class StartTests
    <Fact>
    Public Sub TheProgramOpensEntryFrmAsItsMainWindow()
        Ui.Run(Sub()
                   Dim app As New Global.Tax_Collector_App.My.MyApplication()
                   app.GetType().GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
                   Dim main = CType(GetType(WindowsFormsApplicationBase).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app), Form)

                   Assert.IsType(Of EntryFrm)(main)
                   main.Show()
                   Assert.True(main.Visible)
               End Sub)
    End Sub
End Class
