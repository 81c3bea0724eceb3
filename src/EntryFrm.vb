''' <summary>
''' Serves as the main menu: each button opens a settings, new-invoice or invoice-list dialog
''' modally and disposes it once it closes, or exits the application. On load it briefly shows the
''' default SettingFrm instance, runs its button2 handler, then points TextBox1 at that form's
''' userNameTxt before closing it.
''' </summary>
Public Class EntryFrm
    Private Sub button6_Click(sender As Object, e As EventArgs) Handles button6.Click
        Dim t As New SettingFrm
        t.ShowDialog()
        t.Dispose()
    End Sub

    Private Sub button9_Click(sender As Object, e As EventArgs) Handles button9.Click
        Dim t As New NewInvoiceFrm
        t.ShowDialog()
        t.Dispose()
    End Sub

    Private Sub button1_Click(sender As Object, e As EventArgs) Handles button1.Click
        Dim t As New InvoiceListFrm
        t.ShowDialog()
        t.Dispose()
    End Sub

    Private Sub button12_Click(sender As Object, e As EventArgs) Handles button12.Click
        Application.Exit()
    End Sub

    Private Sub EntryFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        getApplicationPath()

        SettingFrm.Close()
        SettingFrm.Show()

        SettingFrm.button2_Click(Me, e)

        nam.Refresh()
        ' Reassigns the TextBox1 field to the settings form's own control object instead of
        ' copying its text.
        TextBox1 = SettingFrm.userNameTxt
        TextBox1.Refresh()

        SettingFrm.Close()
        SettingFrm.Top = 20000

    End Sub
    Public Shared Function getApplicationPath() As String

        Return Application.StartupPath

    End Function

    Private Sub label1_Click(sender As Object, e As EventArgs) Handles label1.Click

    End Sub
End Class
