''' <summary>
''' A Windows form for browsing records in the Log table one at a time, filtered by the DBid chosen
''' in the combo box. A cursor, CurrentUnqID, moves to the lowest, next, previous or highest UnqID
''' through SQL queries. ShowLog then loads that record through Log.Create and writes its full XML
''' and its payload to two files in the temp folder. The web browser shows one of those files, and
''' btnPayload switches between them. rePosition must run whenever the DBid changes, because it sets
''' the lower bound that BtnUp clamps to.
''' </summary>
Public Class LogView
    ''' <summary>
    ''' Lowest UnqID for the current DBid, set by rePosition. If that DBid has no rows, it keeps its
    ''' previous value.
    ''' </summary>
    Dim Begin_unqid As Integer = 0
    Dim CurrentUnqID As Integer = 0
    Dim SaveDir As String = System.Environment.GetEnvironmentVariable("temp")
    ''' <summary>
    ''' Both output files are overwritten on every ShowLog, so the browser always shows the latest
    ''' record loaded.
    ''' </summary>
    Dim OutfileNormal As String = SaveDir & "\BririRoResxml.xml"
    Dim OutfilePayload As String = SaveDir & "\BririRoResxmlPAY.xml"

    Dim bPayload As Boolean = False
    Dim LogRec As Log = Nothing
    Private Sub LogView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dt As DataTable = Nothing

        ' Setting SelectedIndex below raises SelectedIndexChanged, which already calls rePosition.
        ' The explicit call at the end repeats that work.
        cbDBid.Items.Clear()

        Dim str As String = "Select Distinct(DBid) from Log order by dbid"

        Try
            dt = DAC.ExecuteQuery(str)

            For Each dr As DataRow In dt.Rows
                If Not dr(0) Is System.DBNull.Value Then
                    cbDBid.Items.Add(dr(0).ToString)
                End If
            Next

        Catch ex As Exception
            ' If the query fails or returns nothing, "1" is offered so the combo box is never
            ' empty.
            cbDBid.Items.Add("1")
        End Try

        If cbDBid.Items.Count = 0 Then
            cbDBid.Items.Add("1")
        End If

        Try
            cbDBid.SelectedIndex = 0
        Catch ex As Exception

        End Try

        Call rePosition()

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim dt As DataTable = Nothing

        ' Finds the smallest UnqID above the cursor. If none exists, Rows(0) throws, the error is
        ' swallowed, and ShowLog redisplays the current record.
        Dim str As String = "Select top 1 UnqID from Log where UnqID > " & CurrentUnqID & " and DBid=" & DBidText()

        If chkSearch.Checked And txtSearch.TextLength > 0 Then
            ' Single quotes are doubled so the search text stays inside the LIKE literal, e.g.
            ' O'Brien becomes O''Brien.
            str &= " AND Payload Like '%" & txtSearch.Text.Replace("'", "''") & "%'"
        End If

        str &= "  order by UnqID "
        dt = Nothing

        Try
            dt = DAC.ExecuteQuery(str)

            Dim dr As DataRow = dt.Rows(0)

            If Not dr(0) Is System.DBNull.Value Then
                CurrentUnqID = dr(0)
            End If
        Catch ex As Exception

        End Try

        Call ShowLog()

    End Sub
    Private Sub ShowLog()

        ' Any exception from Log.Create or the file writes is not caught here.
        LogRec = Log.Create(CurrentUnqID)

        DBidTB.Text = LogRec.DBid.ToString
        LogId.Text = LogRec.UnqID.ToString
        MessTypeTB.Text = LogRec.InText.ToString
        DTtb.Text = LogRec.LogDate.ToString

        tbEcho.Text = LogRec.EchoToken
        tbSeqNo.Text = LogRec.SeqNo.ToString
        tbType.Text = LogRec.MessType.ToString
        tbResNo.Text = LogRec.ResNumber.ToString

        My.Computer.FileSystem.WriteAllText(OutfileNormal, LogRec.xmlCode.ToString, False)
        My.Computer.FileSystem.WriteAllText(OutfilePayload, LogRec.PayLoad.ToString, False)

        WebBrowser.Navigate(OutfileNormal)

        ' Each newly shown record starts in full-XML mode, matching the file just navigated to.
        bPayload = False
        btnPayload.Text = "Payload"

    End Sub

    Private Sub BtnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUp.Click
        Dim dt As DataTable = Nothing

        ' Descending order with TOP 1 picks the nearest lower UnqID.
        Dim str As String = "Select top 1 UnqID from Log where UnqID < " & CurrentUnqID & " and DBid=" & DBidText()

        If chkSearch.Checked And txtSearch.TextLength > 0 Then
            str &= " AND Payload Like '%" & txtSearch.Text.Replace("'", "''") & "%'"
        End If

        str &= "  order by UnqID desc "
        dt = Nothing

        Try
            dt = DAC.ExecuteQuery(str)

            Dim dr As DataRow = dt.Rows(0)

            If Not dr(0) Is System.DBNull.Value Then
                CurrentUnqID = dr(0)
            End If
        Catch ex As Exception

        End Try

        ' Keeps the cursor from going below the first record of this DBid, as recorded by
        ' rePosition.
        If CurrentUnqID <= Begin_unqid Then
            CurrentUnqID = Begin_unqid
        End If

        Call ShowLog()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Removes all rows whose message type is in this fixed list. The second delete then
        ' removes rows whose payload starts with an empty fetch-bookings response. Each delete
        ' reports its own failure.
        Dim str As String = "DELETE FROM Log WHERE  MessType IN ('OTA_HotelGetMsgRS','OTA_HotelGetMsgRQ','In1_InvCountNotifRQ','In1_InvCountNotifRS','OTA_HotelInvCountNotifRQ','OTA_HotelInvCountNotifRS','In1_FetchBookingsRQ','')"

        Try
            DAC.ExecuteNonquery(str)
        Catch ex As Exception
            MessageBox.Show("Log cleanup failed: " & ex.Message)
        End Try

        str = "Delete from Log where  LEFT(Payload,22)='<In1_FetchBookingsRS/>' "

        Try
            DAC.ExecuteNonquery(str)
        Catch ex As Exception
            MessageBox.Show("Log cleanup failed: " & ex.Message)
        End Try


    End Sub

    Private Sub btnPayload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPayload.Click
        bPayload = Not bPayload

        If bPayload Then
            WebBrowser.Navigate(OutfilePayload)
            btnPayload.Text = "Full XML"
        Else
            WebBrowser.Navigate(OutfileNormal)
            btnPayload.Text = "Payload"
        End If

    End Sub

    Private Sub btnSaveLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveLog.Click
        Dim strFile As String = "c:\MSSQL"

        ' One named machine saves to a different folder.
        If System.Environment.MachineName.ToString = "DEVMACHINE" Then
            strFile = "E:\XML"
        End If

        If Not System.IO.Directory.Exists(strFile) Then
            System.IO.Directory.CreateDirectory(strFile)
        End If

        ' The folder is created even when no record has been shown yet.
        If LogRec Is Nothing Then Exit Sub

        ' The file name follows the current view. For example, UnqID 42 in payload mode gives
        ' Log_42_Payload.xml.
        If bPayload Then
            strFile &= "\Log_" & LogRec.UnqID.ToString & "_Payload.xml"
            My.Computer.FileSystem.WriteAllText(strFile, LogRec.PayLoad.ToString, False)
        Else
            strFile &= "\Log_" & LogRec.UnqID.ToString & ".xml"
            My.Computer.FileSystem.WriteAllText(strFile, LogRec.xmlCode.ToString, False)
        End If

        ToolTip1.SetToolTip(btnSaveLog, "Output to " & strFile.ToString)

    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Dim id As Integer
        Dim dt As DataTable = Nothing

        Dim str As String = "Select Max(UnqID) from Log Where DBid=" & DBidText()

        Try
            dt = DAC.ExecuteQuery(str)

            For Each dr As DataRow In dt.Rows
                If Not dr(0) Is System.DBNull.Value Then

                    ' If no rows exist, id stays 0, and ShowLog is asked for UnqID 0.
                    id = dr(0)
                End If
            Next
        Catch ex As Exception

        End Try

        Me.LogId.Text = id.ToString
        CurrentUnqID = id
        Call ShowLog()

    End Sub

    Private Sub rePosition()
        Dim dt As DataTable = Nothing

        Dim str As String = "Select Min(UnqID) from Log where DBid=" & DBidText()

        Try
            dt = DAC.ExecuteQuery(str)

            For Each dr As DataRow In dt.Rows
                If Not dr(0) Is System.DBNull.Value Then
                    Begin_unqid = dr(0)
                End If
            Next
        Catch ex As Exception

        End Try

        LogId.Text = Begin_unqid.ToString
        ' Only moves the cursor. Nothing is displayed until a navigation button calls ShowLog.
        CurrentUnqID = Begin_unqid

    End Sub

    Private Sub cbDBid_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDBid.SelectedIndexChanged
        Call rePosition()
    End Sub

    Private Function DBidText() As String
        Dim id As Integer = 0
        ' Text that is not a number yields "0", so the queries always receive a plain integer.
        Integer.TryParse(cbDBid.Text, id)
        Return id.ToString
    End Function
End Class
