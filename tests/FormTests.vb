Imports System.IO
Imports Mono.Data.Sqlite
Imports Xunit

' The tests share the current folder and the window system, so they stay in one class and run
' one at a time.
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so this captures the folder the test started in,
    ''' which Dispose puts back after MakeDatabase has moved away from it.
    ''' </summary>
    Private ReadOnly StartFolder As String = Environment.CurrentDirectory
    ''' <summary>
    ''' A random name under the temp folder keeps each test's database apart; the folder is only
    ''' created if the test calls MakeDatabase.
    ''' </summary>
    Private ReadOnly DataFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ' Makes the database from the schema file in a new current folder, where Form1's Data Source
    ' C:\test\pingDB.mdb is a file of that name, with one untested row for each address.
    Private Sub MakeDatabase(ByVal ParamArray addresses As String())
        Directory.CreateDirectory(DataFolder)
        Environment.CurrentDirectory = DataFolder
        Using conn As New SqliteConnection("Data Source=C:\test\pingDB.mdb")
            conn.Open()
            ' The schema file is found next to the test assembly, not in the current folder, which
            ' was changed just above.
            Dim command As New SqliteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pingDB.sql")), conn)
            command.ExecuteNonQuery()
            For Each address As String In addresses
                ' Only IP is given, so the other columns of each new row take whatever the schema
                ' sets for them.
                command = New SqliteCommand("INSERT INTO PingTable (IP) VALUES (@IP)", conn)
                command.Parameters.AddWithValue("@IP", address)
                command.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Maps each IP to its Result and LastTested; Dictionary.Add throws on a repeated IP, so the
    ''' table must hold each address once.
    ''' </summary>
    Private Function ReadTable() As Dictionary(Of String, Object())
        Dim rows As New Dictionary(Of String, Object())
        Using conn As New SqliteConnection("Data Source=C:\test\pingDB.mdb")
            conn.Open()
            ' A separate connection from Form1's, so it reads what the form actually wrote to the
            ' file.
            Dim reader As SqliteDataReader = New SqliteCommand("SELECT IP, Result, LastTested FROM PingTable", conn).ExecuteReader()
            While reader.Read()
                rows.Add(reader("IP"), {reader("Result"), reader("LastTested")})
            End While
        End Using
        Return rows
    End Function

    ''' <summary>
    ''' Deletion is skipped when no database was made, as in the startup test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = StartFolder
        If Directory.Exists(DataFolder) Then Directory.Delete(DataFolder, True)
    End Sub

    <Fact>
    Public Sub StartupOpensForm1AsMainForm()
        Dim app As New StartUp
        ' Run returns only once the main form closes, which the Shown handler does, so Opened is
        ' set when the assert runs.
        app.Run(New String() {})
        Assert.IsType(Of Form1)(app.Opened)
    End Sub

    ' The program's own My.Application, closing its main form once the window is shown.
    Private Class StartUp
        Inherits Global.ExamplePingProgram.My.MyApplication

        Public Opened As Form

        Protected Overrides Sub OnCreateMainForm()
            MyBase.OnCreateMainForm()
            ' The handler is added after the base call because MainForm is only set there; closing
            ' on Shown ends the message loop so the test does not hang.
            AddHandler MainForm.Shown, Sub()
                                           Opened = MainForm
                                           MainForm.Close()
                                       End Sub
        End Sub
    End Class

    <Fact>
    Public Sub ReloadShowsPingTableOrderedByIP()
        ' The addresses go in out of order, so the grid's order proves sorting rather than
        ' insertion order; the .invalid name never resolves, so its ping fails.
        MakeDatabase("host1.invalid", "127.0.0.1")
        Using form As New Form1
            form.Show()
            form.ReloadBtn.PerformClick()

            Assert.Equal({"127.0.0.1", "host1.invalid"}, From row As DataGridViewRow In form.PingDGV.Rows Select row.Cells("IPcol").Value)
            For Each row As DataGridViewRow In form.PingDGV.Rows
                Assert.Equal(False, row.Cells("Resultcol").Value)
                Assert.Equal(Color.Red, row.Cells("Resultcol").Style.BackColor)
                Assert.Equal(DateTime.MinValue, row.Cells("LastTestedcol").Value)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PingWritesEachResultToTableAndGrid()
        MakeDatabase("host1.invalid", "127.0.0.1")
        Using form As New Form1
            form.Show()
            form.ReloadBtn.PerformClick()
            ' Taken before the click, this is the lower bound for every LastTested written.
            Dim started As DateTime = Now
            form.Pingbtn.PerformClick()
            ' Reload is already disabled when the click returns, so the pinging goes on while the
            ' window keeps running.
            Assert.False(form.ReloadBtn.Enabled)
            ' Pumping messages lets the form's updates run; Pingbtn being enabled again marks the
            ' end, and the one-minute limit keeps a stuck run from stalling the test.
            While Not form.Pingbtn.Enabled AndAlso Now < started.AddMinutes(1)
                Application.DoEvents()
            End While

            Assert.True(form.ReloadBtn.Enabled)
            Dim log As String() = form.logbox.Lines.Where(Function(line) line <> "").ToArray()
            ' The per-address lines can come in either order, so they are sorted before comparing;
            ' the next line checks that the summary comes last.
            Assert.Equal({"127.0.0.1 ping complete - True", "Finished all tests", "host1.invalid ping complete - False"}, log.OrderBy(Function(line) line))
            Assert.Equal("Finished all tests", log.Last())

            Dim expected As New Dictionary(Of String, Boolean) From {{"127.0.0.1", True}, {"host1.invalid", False}}
            Dim table As Dictionary(Of String, Object()) = ReadTable()
            For Each address As String In expected.Keys
                Assert.Equal(expected(address), table(address)(0))
                Assert.InRange(CDate(table(address)(1)), started, Now)
            Next

            ' Reload after Ping shows what was written; both grids must agree with the table.
            For Each reload As Boolean In {False, True}
                ' The first pass checks the grid as Ping left it, the second after reading the
                ' table back.
                If reload Then form.ReloadBtn.PerformClick()
                For Each row As DataGridViewRow In form.PingDGV.Rows
                    Dim address As String = row.Cells("IPcol").Value
                    Assert.Equal(expected(address), row.Cells("Resultcol").Value)
                    Assert.Equal(If(expected(address), Color.Green, Color.Red), row.Cells("Resultcol").Style.BackColor)
                    Assert.Equal(table(address)(1), row.Cells("LastTestedcol").Value)
                Next
            Next
        End Using
    End Sub

    ' Ping's error paths: a run with no rows, and a run whose writes fail, must still end.
    <Fact>
    Public Sub PingEndsWithEmptyGridOrUnwritableTable()
        MakeDatabase("127.0.0.1")
        Using form As New Form1
            form.Show()
            ' With nothing loaded, both buttons must be enabled again straight after the click,
            ' with no messages pumped.
            form.Pingbtn.PerformClick()
            Assert.True(form.Pingbtn.Enabled)
            Assert.True(form.ReloadBtn.Enabled)

            form.ReloadBtn.PerformClick()
            ' The grid still holds the row loaded just before, but the file behind the form's
            ' connection is gone, so saving the result fails.
            File.Delete("C:\test\pingDB.mdb")
            Dim started As DateTime = Now
            form.Pingbtn.PerformClick()
            While Not form.Pingbtn.Enabled AndAlso Now < started.AddMinutes(1)
                Application.DoEvents()
            End While

            Assert.True(form.ReloadBtn.Enabled)
            Dim log As String() = form.logbox.Lines.Where(Function(line) line <> "").ToArray()
            ' The failed save is logged for the address, and the run still logs the ping result
            ' and the summary last.
            Assert.StartsWith("127.0.0.1 result not saved - ", log.First())
            Assert.Equal({"127.0.0.1 ping complete - True", "Finished all tests"}, log.Skip(log.Length - 2))
        End Using
    End Sub

End Class
