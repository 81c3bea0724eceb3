Imports System.Reflection
Imports Tax_Collector_App
Imports Tax_Collector_App.Tax_Collector_App.Models

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Points the program's database at db/db.mdb beside the tests (under the test host the program's
''' start folder is the SDK's) and removes it, so that the next use makes it anew from db.sql.
''' </summary>
Public Module Database
    Public ReadOnly FilePath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "db", "db.mdb")

    Public Sub Reset()
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(OleDb).TypeHandle)
        GetType(OleDb).GetField("myConnectionString", BindingFlags.NonPublic Or BindingFlags.Static).
            SetValue(Nothing, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FilePath & ";Persist Security Info=False")
        IO.File.Delete(FilePath)
    End Sub

    ''' <summary>The stored invoices after the database's first row, which db.sql makes.</summary>
    Public Function Invoices() As IEnumerable(Of Invoice)
        Return New InvoiceBl().GetAll().Skip(1)
    End Function

    ''' <summary>How many of this process's open files are the database, as Linux's /proc lists them.</summary>
    Public Function OpenHandles() As Integer
        Return IO.Directory.GetFiles("/proc/self/fd").Count(Function(fd) Mono.Unix.UnixPath.TryReadLink(fd) = FilePath)
    End Function
End Module
