''' <summary>
''' Lists invoices in a grid bound to InvoiceBl.GetAll. The user can narrow the list by status, by
''' reference text, or by a number decoded from a 22-character code, or open an inquiry for the
''' selected invoice. Filters never rebind; they start at row 1 and only toggle each row's Visible
''' flag or shrink its height. Rebinding after an inquiry resets those flags, so Timer1 then runs
''' FillFilterLists once to rebuild ComboBox2 and ComboBox3 from the fresh rows. Choosing from
''' ComboBox2 then filters on cell 3, the decoded number.
''' </summary>
Public Class InvoiceListFrm

    Private Sub InvoiceListFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ShowList()

    End Sub

    Private Sub ShowList()
        ' Handlers here rely on column positions in the bound result: cell 1 is the reference,
        ' cell 2 the status, cell 3 the number and cell 4 the coded text holding the user name.
        dataGrd.DataSource = (New InvoiceBl).GetAll
    End Sub

    Private Sub button2_Click(sender As Object, e As EventArgs) Handles button2.Click


        Dim firstDisplayedRow As Double
        Dim currentRowIndex As Double

        If dataGrd.SelectedRows.Count <= 0 Then
            MessageBox.Show("لطفا یکی از صورتحسابهای لیست فوق را انتخاب نمایید")
            Return
        End If
        ' The inquiry gets cell 1 of the first selected row and is shown modally and disposed
        ' before the grid is rebound.
        Dim inquiryFrmInstance = New InqueryResualtFrm
        currentRowIndex = dataGrd.CurrentRow.Index
        ' The scroll position is saved before the rebind so it can be restored at the end.
        firstDisplayedRow = dataGrd.FirstDisplayedScrollingRowIndex
        inquiryFrmInstance.ReferenceNumberToInquiry =
dataGrd.SelectedRows(0).Cells(1).Value.ToString
        inquiryFrmInstance.ShowDialog()
        inquiryFrmInstance.Dispose()
        ShowList()
        NewInvoiceFrm.button3_Click(Me, e)

        ' The rebind lost the hidden rows and cell 3 values, and the next tick runs FillFilterLists
        ' again to restore them.
        Timer1.Enabled = True

        ' This runs before FillFilterLists, because a WinForms timer only ticks once this handler
        ' has returned to the message loop.
        dataGrd.FirstDisplayedScrollingRowIndex = firstDisplayedRow
    End Sub

    Private Sub button1_Click(sender As Object, e As EventArgs) Handles button1.Click
        Me.Close()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        Dim serialNumber As Double
        Dim i As Int16
        Dim rowIndex As Int16
        Dim rowStatus As String
        Dim hexDigit As String
        Dim selectedStatus As String
        ' The user name is read from a newly shown SettingFrm's userNameTxt before that form's
        ' button1_Click is called.
        Dim settingFrmInstance = New SettingFrm
        settingFrmInstance.Show()
        Dim userName As String = Trim(settingFrmInstance.userNameTxt.Text)
        settingFrmInstance.button1_Click(Me, e)
        For i = 0 To dataGrd.Rows.Count - 1
            dataGrd.Rows(i).Visible = True
        Next


        selectedStatus = Trim(ComboBox1.Items(ComboBox1.SelectedIndex))

        ' Row 0 is shrunk to one pixel and skipped by the loop; its cell 0 gets a fixed label at
        ' the end.
        dataGrd.Rows(0).Height = 1
        For rowIndex = 1 To dataGrd.Rows.Count - 1

            ' InStr returns 0 when cell 4 does not contain the user name, so only rows containing
            ' it can stay visible.
            If InStr(dataGrd.Rows(rowIndex).Cells(4).Value, userName) = 0 Then
                dataGrd.Rows(rowIndex).Visible = False
                Continue For
            End If

            rowStatus = Trim(dataGrd.Rows(rowIndex).Cells(2).Value.ToString)
            If selectedStatus <> rowStatus Then
                dataGrd.Rows(rowIndex).Visible = False
                Continue For
            End If
            ' Only a 22-character status is decoded. Characters 12 to 21 are read as base-16
            ' digits, most significant first, so a tail of 000000001F gives 1×16 + 15 = 31 in cell
            ' 3. Lowercase letters or other characters give Val 0 and add nothing.
            If Len(rowStatus) = 22 Then

                rowStatus = Mid(rowStatus, 12, 10)
                serialNumber = 0
                For i = 1 To 10
                    hexDigit = Mid(rowStatus, i, 1)
                    If hexDigit = "A" Then hexDigit = "10"
                    If hexDigit = "B" Then hexDigit = "11"
                    If hexDigit = "C" Then hexDigit = "12"
                    If hexDigit = "D" Then hexDigit = "13"
                    If hexDigit = "E" Then hexDigit = "14"
                    If hexDigit = "F" Then hexDigit = "15"

                    serialNumber = Val(hexDigit) * (16 ^ (10 - i)) + serialNumber
                Next
                dataGrd.Rows(rowIndex).Cells(3).Value = serialNumber
            End If
        Next
        dataGrd.Rows(0).Cells(0).Value = "شماره فاکتور"

    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        Dim searchText As String = Trim(TextBox2.Text)


        ' Text shorter than four characters returns without touching visibility, so clearing the
        ' box keeps the previous filter.
        If Len(searchText) < 4 Then Return
        For rowIndex = 1 To dataGrd.Rows.Count - 1

            ' A row whose cell 1 contains the text is shown even if an earlier filter hid it; row
            ' 0 is never changed.
            If InStr(dataGrd.Rows(rowIndex).Cells(1).Value, searchText) > 0 Then
                dataGrd.Rows(rowIndex).Visible = True
            Else
                dataGrd.Rows(rowIndex).Visible = False

            End If
        Next
    End Sub

    Private Sub FillFilterLists()
        Timer1.Enabled = False
        SettingFrm.Close()
        SettingFrm.Show()
        SettingFrm.Close()
        SettingFrm.Top = 20000
        ' The user name here comes from EntryFrm.TextBox1, not from SettingFrm.
        Dim userName As String = Trim(EntryFrm.TextBox1.Text)
        Dim digitCount As Int16

        Dim hexDigit As String
        Dim serialNumber As Double
        Dim serialText As String
        Dim i, itemIndex As Int16
        Dim rowIndex As Int16
        Dim dateCode, tmpst As String
        Dim selectedStatus As String
        For i = 0 To dataGrd.Rows.Count - 1
            dataGrd.Rows(i).Visible = True
        Next

        selectedStatus = Trim(ComboBox1.Text)

        dataGrd.Rows(0).Height = 1
        ' Both lists are rebuilt from scratch on every run, so repeated runs never accumulate
        ' entries.
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        For rowIndex = 1 To dataGrd.Rows.Count - 1

            If InStr(dataGrd.Rows(rowIndex).Cells(4).Value, userName) = 0 Then
                dataGrd.Rows(rowIndex).Visible = False
                dataGrd.Rows(rowIndex).Height = 1
                Continue For
            End If


            If Len(dataGrd.Rows(rowIndex).Cells(4).Value) < 10 Then
                dataGrd.Rows(rowIndex).Visible = False
                dataGrd.Rows(rowIndex).Height = 1

                Continue For
            End If
            tmpst = Trim(dataGrd.Rows(rowIndex).Cells(4).Value.ToString)
            If Len(tmpst) = 22 Then
                ' dateCode is characters 7 to 11; the GoTo skips the Add when ComboBox3 already
                ' holds it, so each code appears once.
                dateCode = Mid(tmpst, 7, 5)
                For itemIndex = 0 To ComboBox3.Items.Count - 1
                    If ComboBox3.Items(itemIndex) = dateCode Then GoTo dateCodeListed
                Next
                ComboBox3.Items.Add(dateCode)
dateCodeListed:

                ' This uses the same base-16 decoding as ComboBox1's handler, but applied to cell
                ' 4.
                tmpst = Mid(tmpst, 12, 10)
                serialNumber = 0
                For i = 1 To 10
                    hexDigit = Mid(tmpst, i, 1)
                    If hexDigit = "A" Then hexDigit = "10"
                    If hexDigit = "B" Then hexDigit = "11"
                    If hexDigit = "C" Then hexDigit = "12"
                    If hexDigit = "D" Then hexDigit = "13"
                    If hexDigit = "E" Then hexDigit = "14"
                    If hexDigit = "F" Then hexDigit = "15"

                    serialNumber = Val(hexDigit) * (16 ^ (10 - i)) + serialNumber
                Next
                serialText = Trim(Str(serialNumber))
                digitCount = Len(serialText)
                ' Cell 3 is written only inside this loop, which runs only for decimal text of six
                ' digits or fewer, so longer serials leave cell 3 unchanged.
                For i = digitCount To 6
                    serialText = "0" + serialText
                    dataGrd.Rows(rowIndex).Cells(3).Value = Trim(Str(serialText))
                Next
            End If

        Next
        ' serialNumber becomes the largest cell 3 value between 0 and 10000, the base for the
        ' cut-off below.
        serialNumber = 0
        For rowIndex = 1 To dataGrd.Rows.Count - 1
            If Val(dataGrd.Rows(rowIndex).Cells(3).Value) > serialNumber And Val(dataGrd.Rows(rowIndex).Cells(3).Value) < 10000 Then serialNumber = Val(dataGrd.Rows(rowIndex).Cells(3).Value)
        Next
        ' This pass checks values, not Visible, so rows hidden above can still feed ComboBox2; a
        ' value below 1 or text longer than six characters collapses the row instead.
        For rowIndex = 1 To dataGrd.Rows.Count - 1
            tmpst = dataGrd.Rows(rowIndex).Cells(3).Value
            If Val(tmpst) < 1 Then
                dataGrd.Rows(rowIndex).Height = 1
                Continue For

            End If
            If Len(tmpst) > 6 Then
                dataGrd.Rows(rowIndex).Height = 1
                Continue For

            End If
            If Val(tmpst) > 1000 Then
                If (Val(tmpst) - 1000) < 1 Then
                    dataGrd.Rows(rowIndex).Height = 1
                    Continue For
                End If


            End If
            digitCount = Len(tmpst)
            ' Pads to seven characters, so "31" becomes "0000031".
            For i = digitCount To 6
                tmpst = "0" + tmpst
            Next
            ' Values above 1000 are listed only within 1000 of the maximum: with 5200 as maximum,
            ' 4300 is listed and 4100 is skipped. Values up to 1000 are always listed.
            If Val(tmpst) > 1000 Then
                If Val(tmpst) < serialNumber - 1000 Then Continue For

            End If
            For itemIndex = 0 To ComboBox2.Items.Count - 1
                If ComboBox2.Items(itemIndex) = tmpst Then GoTo numberListed

            Next
            ComboBox2.Items.Add(tmpst)
numberListed:
        Next

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabled before FillFilterLists runs, so each enable gives one pass.
        Timer1.Enabled = False
        FillFilterLists()

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim selectedNumber As String
        Dim successStatus As String = "SUCCESS"
        selectedNumber = Trim(ComboBox2.Items(ComboBox2.SelectedIndex))
        ' Every row from 1 is made visible first, so user, status and search filters applied
        ' earlier are discarded.
        For rowIndex = 1 To dataGrd.Rows.Count - 1
            dataGrd.Rows(rowIndex).Visible = True
            ' Checked, this keeps rows with status exactly SUCCESS and cell 3 at least the chosen
            ' number; unchecked, it keeps rows whose cell 3 equals it. Comparisons are numeric, so
            ' "0000031" matches 31.
            If CheckBox1.Checked Then
                If Trim(dataGrd.Rows(rowIndex).Cells(2).Value.ToString) <> successStatus Then
                    dataGrd.Rows(rowIndex).Visible = False
                ElseIf Val(dataGrd.Rows(rowIndex).Cells(3).Value) < Val(Trim(Str(selectedNumber))) Then
                    dataGrd.Rows(rowIndex).Visible = False

                End If

            Else

                If Val(dataGrd.Rows(rowIndex).Cells(3).Value) <> Val(Trim(Str(selectedNumber))) Then
                    dataGrd.Rows(rowIndex).Visible = False

                End If

            End If

        Next
    End Sub

    Private Sub panel3_Paint(sender As Object, e As PaintEventArgs) Handles panel3.Paint

    End Sub
End Class
