''' <summary>
''' Keeps the application settings in a Settings table that is treated as a single row: GetOne reads
''' only the first row, Edit overwrites every row, and Add inserts another row. Values pass through
''' the OleDb helper, with parameters added in the same order as the "?" markers.
''' </summary>
Public Class SettingBl

    Public Function GetOne() As Tax_Collector_App.Models.Setting
        Dim dt As DataTable = OleDb.ExecuteReader("Select * from Settings", Nothing)
        If dt Is Nothing Then Return Nothing
        If dt.Rows.Count <= 0 Then Return Nothing

        Dim setting As New Tax_Collector_App.Models.Setting
        ' Boolean.Parse accepts only "True" or "False" (ignoring case and surrounding spaces), so
        ' a NULL column, which ToString turns into "", throws a FormatException instead of
        ' returning Nothing.
        setting.IsSandBox = Boolean.Parse(dt.Rows(0)("IsSandBox").ToString)
        setting.UserName = dt.Rows(0)("UserName").ToString
        setting.PrivateKey = dt.Rows(0)("PrivateKey").ToString

        Return setting

    End Function
    Public Function Add(ByVal record As Tax_Collector_App.Models.Setting) As Boolean
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("UserName", record.UserName)
        parameters.Add("PrivateKey", record.PrivateKey)
        parameters.Add("IsSandBox", record.IsSandBox)
        Return OleDb.ExecuteNonQuery("insert into Settings (UserName,PrivateKey,IsSandBox) values (?,?,?)", parameters)
    End Function

    Public Function Edit(ByVal record As Tax_Collector_App.Models.Setting) As Boolean
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("UserName", record.UserName)
        parameters.Add("PrivateKey", record.PrivateKey)
        parameters.Add("IsSandBox", record.IsSandBox)
        Return OleDb.ExecuteNonQuery("update Settings set UserName=?,PrivateKey=?,IsSandBox=? where 1=1", parameters)
    End Function

End Class
