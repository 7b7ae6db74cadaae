' Pings each device listed in the grid on thread-pool workers and records each outcome both in an
' Access table through OLE DB and in the grid. Reload fills the grid from the table. Ping builds
' one NetworkSwitch per grid row, queues a DoPing for each, and disables both buttons. Each worker
' pings, writes its row to the database, then marshals to the UI thread, where UI_PingComplete
' updates the matching row and counts completions. The buttons come back once Counter, reset at
' the start of every run, reaches the grid's row count.
Imports System.Net.NetworkInformation
Imports System.Threading
Imports System.Data.Odbc
Imports System.Data.OleDb

Public Class Form1

    Private Counter As Integer = 0
    ''' <summary>
    ''' Each database method builds its own connection from this string, so concurrent workers never
    ''' share one connection object.
    ''' </summary>
    Dim ConnString As New OleDb.OleDbConnectionStringBuilder("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\test\pingDB.mdb;User Id=admin;Password=;")

    Private Sub Pingbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pingbtn.Click

        ' Reset so the completion check in UI_PingComplete counts only this run's replies.
        Counter = 0
        Pingbtn.Enabled = False
        ReloadBtn.Enabled = False

        Dim SwitchList As List(Of NetworkSwitch)
        SwitchList = GetSwitchListFromDGV()
        ' An empty grid queues no work, so no worker would turn the buttons back on.
        If SwitchList.Count = 0 Then
            Pingbtn.Enabled = True
            ReloadBtn.Enabled = True
        End If

        ' Caps the pool at 30 worker threads, so with many rows most pings wait in the queue.
        ThreadPool.SetMaxThreads(30, 400)

        For Each sw As NetworkSwitch In SwitchList
            ' Each queued item gets its own NetworkSwitch as state, so no two workers write the
            ' same object.
            ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf DoPing), sw)
        Next
    End Sub

    Private Sub DoPing(ByVal SwitchObj As Object)

        Dim sw As NetworkSwitch = SwitchObj


        Dim p As New Ping()
        Dim r As PingReply
        Try

            ' Send blocks this worker until a reply or the default timeout; any exception, such as
            ' an unresolvable address, lands in Catch as a failure.
            r = p.Send(sw.IPAddress)


            If r.Status = IPStatus.Success Then
                sw.Result = True
            Else
                sw.Result = False
            End If


        Catch ex As Exception
            sw.Result = False
        End Try
        p.Dispose()

        ' Stamped whether or not the ping succeeded; this time goes to both the table and the
        ' grid.
        sw.LastTested = Now

        ' The write happens before the UI is told, so a row is reported only after its save was
        ' attempted.
        UpdateDatabase(sw)

        ' Invoke runs the update on the UI thread, which owns the controls, and blocks this worker
        ' until it returns.
        Me.Invoke(New Action(Of NetworkSwitch)(AddressOf UI_PingComplete), sw)

    End Sub

    Private Sub UI_PingComplete(ByVal sw As NetworkSwitch)

        ' Counted here on the UI thread, so the count never runs ahead of the rows reported.
        Interlocked.Increment(Counter)
        UpdateDGV(sw)

        logbox.AppendText(sw.IPAddress & " ping complete - " & sw.Result & vbCrLf)

        ' The list was built from the grid rows, so this equals the number of queued pings.
        If Counter = PingDGV.RowCount Then
            logbox.AppendText("Finished all tests" & vbCrLf)

            Pingbtn.Enabled = True
            ReloadBtn.Enabled = True

        End If

    End Sub

    Private Sub UpdateDGV(ByVal switch As NetworkSwitch)

        For Each row As DataGridViewRow In PingDGV.Rows
            ' Matches on both ID and IP, so every row sharing that pair is updated.
            If CInt(row.Cells("IDcol").Value) = switch.ID AndAlso CStr(row.Cells("IPcol").Value) = switch.IPAddress Then
                row.Cells("Resultcol").Value = switch.Result
                row.Cells("LastTestedcol").Value = switch.LastTested
                If switch.Result Then
                    row.Cells("Resultcol").Style.BackColor = Color.Green
                Else
                    row.Cells("Resultcol").Style.BackColor = Color.Red
                End If
            End If

        Next

    End Sub

    Private Function GetSwitchListFromDGV() As List(Of NetworkSwitch)

        Dim SwitchList As New List(Of NetworkSwitch)

        For Each row As DataGridViewRow In PingDGV.Rows
            Dim sw As New NetworkSwitch
            With sw
                .ID = row.Cells("IDcol").Value
                .IPAddress = row.Cells("IPcol").Value
                .LastTested = row.Cells("LastTestedcol").Value
                .Result = row.Cells("Resultcol").Value
            End With
            SwitchList.Add(sw)
        Next

        Return SwitchList
    End Function

    ''' <summary>
    ''' Returns every PingTable record ordered by IP; Finally closes the connection even if reading
    ''' throws.
    ''' </summary>
    Private Function GetSwitchListFromDatabase() As List(Of NetworkSwitch)

        Dim conn As New OleDbConnection(ConnString.ConnectionString)

        Dim command As New OleDbCommand("SELECT * FROM PingTable ORDER BY IP ASC", conn)
        Dim reader As OleDbDataReader
        Dim SwitchList As New List(Of NetworkSwitch)

        conn.Open()
        Try
            reader = command.ExecuteReader()

            While reader.Read


                Dim sw As New NetworkSwitch
                With sw
                    .ID = reader("ID")
                    .IPAddress = reader("IP")
                    ' A null time becomes Nothing, which for a DateTime is DateTime.MinValue.
                    If IsDBNull(reader("LastTested")) Then
                        .LastTested = Nothing
                    Else
                        .LastTested = reader("LastTested")
                    End If
                    .Result = reader("Result")
                End With
                SwitchList.Add(sw)
            End While
            reader.Close()
        Finally
            conn.Close()
        End Try

        Return SwitchList

    End Function

    Private Sub UpdateDatabase(ByVal sw As NetworkSwitch)

        Dim conn As New OleDbConnection(ConnString.ConnectionString)
        ' OLE DB binds parameters by position, not name, so the Add calls must follow the
        ' placeholder order: Result, CurrentTime, ID.
        Dim command As New OleDbCommand("UPDATE PingTable SET Result=@Result, LastTested=@CurrentTime WHERE ID=@ID", conn)
        With command.Parameters
            .Add("@Result", OleDbType.Boolean).Value = sw.Result
            .Add("@CurrentTime", OleDbType.Date).Value = sw.LastTested
            .Add("@ID", OleDbType.Integer).Value = sw.ID
        End With

        Try
            conn.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            ' A failed write is logged on the UI thread; the ping is still counted and reported.
            Me.Invoke(New Action(Of String)(AddressOf logbox.AppendText), sw.IPAddress & " result not saved - " & ex.Message & vbCrLf)
        Finally
            conn.Close()
        End Try

    End Sub

    Private Sub LoadDGV()

        PingDGV.Rows.Clear()

        Dim switches As List(Of NetworkSwitch) = GetSwitchListFromDatabase()

        For i As Integer = 0 To switches.Count - 1

            ' Rows.Add appends at the end, so RowCount - 1 addresses the row just added.
            PingDGV.Rows.Add()
            PingDGV.Rows(PingDGV.RowCount - 1).Cells("IDcol").Value = switches(i).ID
            PingDGV.Rows(PingDGV.RowCount - 1).Cells("IPcol").Value = switches(i).IPAddress
            PingDGV.Rows(PingDGV.RowCount - 1).Cells("Resultcol").Value = switches(i).Result
            PingDGV.Rows(PingDGV.RowCount - 1).Cells("LastTestedcol").Value = switches(i).LastTested

            If switches(i).Result = True Then
                PingDGV.Rows(PingDGV.RowCount - 1).Cells("Resultcol").Style.BackColor = Color.Green
            Else
                PingDGV.Rows(PingDGV.RowCount - 1).Cells("Resultcol").Style.BackColor = Color.Red
            End If
        Next
    End Sub

    ''' <summary>
    ''' Disabled during a run, so rows are not replaced while workers still report into them.
    ''' </summary>
    Private Sub ReloadBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReloadBtn.Click
        LoadDGV()
    End Sub

End Class
