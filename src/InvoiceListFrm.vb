Public Class InvoiceListFrm

    Private Sub InvoiceListFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ShowList()

    End Sub

    Private Function ShowList()
        dataGrd.DataSource = (New InvoiceBl).GetAll
        Return Nothing
    End Function

    Private Sub button2_Click(sender As Object, e As EventArgs) Handles button2.Click


        Dim ly As Double
        Dim lx As Double

        If dataGrd.SelectedRows.Count <= 0 Then
            MessageBox.Show("لطفا یکی از صورتحسابهای لیست فوق را انتخاب نمایید")
            Return
        End If
        Dim invoiceListFrmInstance = New InqueryResualtFrm
        lx = Val(dataGrd.CurrentRow.Index.ToString)
        ' Taken before the dialog and the rebind, and restored as the last step.
        ly = Val(dataGrd.FirstDisplayedScrollingRowIndex.ToString)
        invoiceListFrmInstance.ReferenceNumberToInquiry =
dataGrd.SelectedRows(0).Cells(1).Value.ToString
        invoiceListFrmInstance.ShowDialog()
        invoiceListFrmInstance.Dispose()
        ShowList()
        NewInvoiceFrm.button3_Click(Me, e)

        ' The rebind lost the hidden rows and cell 3 values, and the next tick runs noo again to
        ' restore them.
        Timer1.Enabled = True

        dataGrd.FirstDisplayedScrollingRowIndex = ly
    End Sub

    Private Sub button1_Click(sender As Object, e As EventArgs) Handles button1.Click
        Me.Close()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        Dim sfnce As Double
        Dim i As Int16
        Dim temp1 As Int16
        Dim temp2 As String
        Dim etyse As String
        Dim temp As String
        Dim settingFrmInstance = New SettingFrm
        settingFrmInstance.Show()
        ' The name is read from the settings form before its button1_Click runs.
        Dim namea As String = Trim(settingFrmInstance.userNameTxt.Text)
        settingFrmInstance.button1_Click(Me, e)
        For i = 0 To dataGrd.Rows.Count - 1
            dataGrd.Rows(i).Visible = True
        Next


        temp = Trim(ComboBox1.Items(ComboBox1.SelectedIndex))

        ' Row 0 is shrunk and every loop starts at 1, so the filters never hide or test it.
        dataGrd.Rows(0).Height = 1
        For temp1 = 1 To dataGrd.Rows.Count - 1

            If InStr(dataGrd.Rows(temp1).Cells(4).Value, namea) = 0 Then
                dataGrd.Rows(temp1).Visible = False
                Continue For
            End If

            temp2 = Trim(dataGrd.Rows(temp1).Cells(2).Value.ToString)
            If temp <> temp2 Then
                dataGrd.Rows(temp1).Visible = False
                Continue For
            End If
            If Len(temp2) = 22 Then

                temp2 = Mid(temp2, 12, 10)
                sfnce = 0
                ' Reads characters 12 to 21 as ten hex digits, uppercase A to F only, most
                ' significant first, so "0000000010" gives 16.
                For i = 1 To 10
                    etyse = Mid(temp2, i, 1)
                    If etyse = "A" Then etyse = "10"
                    If etyse = "B" Then etyse = "11"
                    If etyse = "C" Then etyse = "12"
                    If etyse = "D" Then etyse = "13"
                    If etyse = "E" Then etyse = "14"
                    If etyse = "F" Then etyse = "15"

                    sfnce = Val(etyse) * (16 ^ (10 - i)) + sfnce
                Next
                dataGrd.Rows(temp1).Cells(3).Value = sfnce
            End If
        Next
        dataGrd.Rows(0).Cells(0).Value = "شماره فاکتور"

    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        Dim namea As String = Trim(TextBox2.Text)


        ' Under four characters nothing is filtered and rows keep their current visibility.
        If Len(namea) < 4 Then Return
        For temp1 = 1 To dataGrd.Rows.Count - 1

            If InStr(dataGrd.Rows(temp1).Cells(1).Value, namea) > 0 Then
                dataGrd.Rows(temp1).Visible = True
            Else
                dataGrd.Rows(temp1).Visible = False

            End If
        Next
    End Sub

    Private Sub noo()
        Timer1.Enabled = False
        SettingFrm.Close()
        SettingFrm.Show()
        SettingFrm.Close()
        SettingFrm.Top = 20000
        Dim entrystr As String = Trim(EntryFrm.TextBox1.Text)
        Dim stanameCode As Int16

        Dim namea As String
        Dim sfnce As Double
        Dim tddh As String
        Dim i, tav As Int16
        Dim temp1 As Int16
        Dim etyse, tmpst As String
        Dim temp As String
        For i = 0 To dataGrd.Rows.Count - 1
            dataGrd.Rows(i).Visible = True
        Next

        temp = Trim(ComboBox1.Text)

        dataGrd.Rows(0).Height = 1
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        For temp1 = 1 To dataGrd.Rows.Count - 1

            If InStr(dataGrd.Rows(temp1).Cells(4).Value, entrystr) = 0 Then
                dataGrd.Rows(temp1).Visible = False
                dataGrd.Rows(temp1).Height = 1
                Continue For
            End If


            If Len(dataGrd.Rows(temp1).Cells(4).Value) < 10 Then
                dataGrd.Rows(temp1).Visible = False
                dataGrd.Rows(temp1).Height = 1

                Continue For
            End If
            tmpst = Trim(dataGrd.Rows(temp1).Cells(4).Value.ToString)
            If Len(tmpst) = 22 Then
                ' Collects the distinct characters 7 to 11 of each 22-character value into
                ' ComboBox3.
                etyse = Mid(tmpst, 7, 5)
                For tav = 0 To ComboBox3.Items.Count - 1
                    If ComboBox3.Items(tav) = etyse Then GoTo noop
                Next
                ComboBox3.Items.Add(etyse)
noop:

                tmpst = Mid(tmpst, 12, 10)
                sfnce = 0
                ' Same hex reading as in ComboBox1_SelectedIndexChanged; the result goes into cell
                ' 3.
                For i = 1 To 10
                    namea = Mid(tmpst, i, 1)
                    If namea = "A" Then namea = "10"
                    If namea = "B" Then namea = "11"
                    If namea = "C" Then namea = "12"
                    If namea = "D" Then namea = "13"
                    If namea = "E" Then namea = "14"
                    If namea = "F" Then namea = "15"

                    sfnce = Val(namea) * (16 ^ (10 - i)) + sfnce
                Next
                tddh = Trim(Str(sfnce))
                stanameCode = Len(tddh)
                ' Cell 3 is written only inside this loop, so a number of eight or more digits
                ' leaves it unchanged.
                For i = stanameCode To 6
                    tddh = "0" + tddh
                    dataGrd.Rows(temp1).Cells(3).Value = Trim(Str(tddh))
                Next
            End If

        Next
        ' sfnce becomes the largest cell 3 value between 0 and 10000, the base for the cut-off
        ' below.
        sfnce = 0
        For temp1 = 1 To dataGrd.Rows.Count - 1
            If Val(dataGrd.Rows(temp1).Cells(3).Value) > sfnce And Val(dataGrd.Rows(temp1).Cells(3).Value) < 10000 Then sfnce = Val(dataGrd.Rows(temp1).Cells(3).Value)
        Next
        For temp1 = 1 To dataGrd.Rows.Count - 1
            tmpst = dataGrd.Rows(temp1).Cells(3).Value
            If Val(tmpst) < 1 Then
                dataGrd.Rows(temp1).Height = 1
                Continue For

            End If
            If Len(tmpst) > 6 Then
                dataGrd.Rows(temp1).Height = 1
                Continue For

            End If
            If Val(tmpst) > 1000 Then
                If (Val(tmpst) - 1000) < 1 Then
                    dataGrd.Rows(temp1).Height = 1
                    Continue For
                End If


            End If
            stanameCode = Len(tmpst)
            ' Pads to exactly seven characters, because longer values were skipped above: "42"
            ' becomes "0000042". ComboBox2 is sorted as text, so equal widths keep the numeric
            ' order.
            For i = stanameCode To 6
                tmpst = "0" + tmpst
            Next
            If Val(tmpst) > 1000 Then
                ' Values over 1000 that are more than 1000 below that maximum are not listed: with
                ' a maximum of 5200, 1001 to 4199 are left out.
                If Val(tmpst) < sfnce - 1000 Then Continue For

            End If
            For tav = 0 To ComboBox2.Items.Count - 1
                If ComboBox2.Items(tav) = tmpst Then GoTo noo

            Next
            ComboBox2.Items.Add(tmpst)
noo:
        Next

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabled before noo runs, so each enable gives one pass.
        Timer1.Enabled = False
        noo()

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim temp As String
        Dim sfnce, tddh As Double
        Dim namea As String = "SUCCESS"
        temp = Trim(ComboBox2.Items(ComboBox2.SelectedIndex))
        For temp1 = 1 To dataGrd.Rows.Count - 1
            dataGrd.Rows(temp1).Visible = True
            If CheckBox1.Checked Then
                If Trim(dataGrd.Rows(temp1).Cells(2).Value.ToString) <> namea Then
                    dataGrd.Rows(temp1).Visible = False
                ElseIf Val(dataGrd.Rows(temp1).Cells(3).Value) < Val(Trim(Str(temp))) Then
                    dataGrd.Rows(temp1).Visible = False

                End If

            Else

                If Val(dataGrd.Rows(temp1).Cells(3).Value) <> Val(Trim(Str(temp))) Then
                    dataGrd.Rows(temp1).Visible = False

                End If

            End If

        Next
    End Sub

    Private Sub panel3_Paint(sender As Object, e As PaintEventArgs) Handles panel3.Paint

    End Sub
End Class
