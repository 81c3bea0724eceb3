' Stand-in for the outside TaxIdGenerator library, which no package registry serves.
' It makes the tax authority's 22-character invoice tax ID: the 6-character memory ID, the days
' since 1970-01-01 UTC as 5 hex digits, the serial as 10 hex digits and one Verhoeff check digit.
Public Class VerhoffProvider

    Private Shared ReadOnly Multiplication As Integer(,) = {
        {0, 1, 2, 3, 4, 5, 6, 7, 8, 9}, {1, 2, 3, 4, 0, 6, 7, 8, 9, 5}, {2, 3, 4, 0, 1, 7, 8, 9, 5, 6},
        {3, 4, 0, 1, 2, 8, 9, 5, 6, 7}, {4, 0, 1, 2, 3, 9, 5, 6, 7, 8}, {5, 9, 8, 7, 6, 0, 4, 3, 2, 1},
        {6, 5, 9, 8, 7, 1, 0, 4, 3, 2}, {7, 6, 5, 9, 8, 2, 1, 0, 4, 3}, {8, 7, 6, 5, 9, 3, 2, 1, 0, 4},
        {9, 8, 7, 6, 5, 4, 3, 2, 1, 0}}
    Private Shared ReadOnly Permutation As Integer(,) = {
        {0, 1, 2, 3, 4, 5, 6, 7, 8, 9}, {1, 5, 7, 6, 2, 8, 3, 0, 9, 4}, {5, 8, 0, 3, 7, 9, 6, 1, 4, 2},
        {8, 9, 1, 6, 0, 4, 3, 5, 2, 7}, {9, 4, 5, 3, 1, 2, 7, 0, 6, 8}, {4, 2, 8, 6, 5, 7, 3, 9, 0, 1},
        {2, 7, 9, 3, 8, 0, 6, 4, 1, 5}, {7, 0, 4, 6, 9, 1, 3, 2, 5, 8}}
    Private Shared ReadOnly Inverse As Integer() = {0, 4, 3, 2, 1, 5, 6, 7, 8, 9}

    Public Function GenerateTaxId(memoryId As String, serial As Long, createDate As Date) As String
        Dim days As Integer = (createDate - New Date(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).Days
        Dim decimalForm As New System.Text.StringBuilder()
        For Each ch As Char In memoryId
            decimalForm.Append(If(ch >= "0"c AndAlso ch <= "9"c, ch.ToString(), AscW(ch).ToString()))
        Next
        decimalForm.Append(days.ToString("D6")).Append(serial.ToString("D12"))
        Return memoryId & days.ToString("X5") & serial.ToString("X10") & CheckDigit(decimalForm.ToString())
    End Function

    Private Shared Function CheckDigit(digits As String) As Integer
        Dim check As Integer = 0
        For i As Integer = 0 To digits.Length - 1
            Dim digit As Integer = AscW(digits(digits.Length - 1 - i)) - AscW("0"c)
            check = Multiplication(check, Permutation((i + 1) Mod 8, digit))
        Next
        Return Inverse(check)
    End Function
End Class
