' A settings form for a POS interface to Guest Manager. On load it connects to the database and
' builds a POSsettings object. It then adds a POSdb entry for every security entry it has not seen
' before, makes sure one entry is active and connects to that entry's database. The form's
' controls bind to the settings' lists. Saving writes the settings, then switches to each active
' database in turn to check that the tip department and every revenue-centre department exist, and
' offers to create any that are missing. Other buttons edit revenue centres, check whether the
' configured port is taken and launch the interface program.
Imports BRADEFEN


Public Class GMposDB
    ''' <summary>
    ''' Created in Load and shared by every handler, so the buttons depend on Load having succeeded;
    ''' the binding sources point at its lists, so edits made through the grids land here.
    ''' </summary>
    Dim POSset As POSsettings = Nothing
    Dim Mess As String = String.Empty
    ''' <summary>
    ''' Used as the title by the save, socket and run messages. btnSave replaces it after its
    ''' department check, so every later message uses the new title.
    ''' </summary>
    Dim Caption As String = "Guest Manager POS interface settings"    'in case we need to specify one
    Dim Buttons As MessageBoxButtons = MessageBoxButtons.OKCancel
    Dim Result As DialogResult


    ''' <summary>
    ''' The version label is set before connecting. A failure in either Try block shows a message,
    ''' and End then stops the whole process rather than leaving a half-loaded form.
    ''' </summary>
    Private Sub GMposDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVer.Text = My.Application.Info.Version.ToString
        Try
            LoadDatabase()
        Catch ex As Exception
            msgMess = "There are errors in connecting to Guest Manager." & vbCrLf & ex.Message & vbCrLf & "Will now TERMINATE."
            msgButtons = MessageBoxButtons.OK
            MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Hand)
            End
        End Try


        Try
            POSset = POSsettings.Create

            'maintain posDBs
            Dim poSdbFound As Boolean = False
            ' Entries are only ever added, never removed. Each new one gets the id one above
            ' maxDBid: with maxDBid 3 the new entry gets id 4 and maxDBid becomes 4. New entries
            ' start inactive.
            For Each s As security In GMGlobal.Instance.SecList
                poSdbFound = False
                For Each p As POSdb In POSset.posDBs
                    If p.DBname = s.DBname Then
                        poSdbFound = True
                        Exit For
                    End If
                Next
                If Not poSdbFound Then
                    POSset.posDBs.maxDBid += 1
                    Dim newPOSdb As POSdb = POSdb.Create(POSset.posDBs.maxDBid)
                    newPOSdb.DBname = s.DBname
                    newPOSdb.ConnString = s.ConnectionString
                    newPOSdb.CompName = s.LongName
                    newPOSdb.isActive = False
                    POSset.posDBs.Add(newPOSdb)

                End If
            Next
            POSdbListBindingSource.DataSource = POSset.posDBs
            POSsettingsBindingSource.DataSource = POSset

            ' Forces at least one active database by activating the first entry. If posDBs is
            ' empty, the index throws and the Catch ends the program.
            posDBfound = False
            For Each pdb As POSdb In POSset.posDBs
                If pdb.isActive Then
                    posDBfound = True
                    Exit For
                End If
            Next
            If Not posDBfound Then
                POSset.posDBs(0).isActive = True
            End If


            ' Only the first active entry is connected here, and its security entry becomes
            ' ThisSec. Departments and users loaded below come from that database.
            For Each pdb As POSdb In POSset.posDBs
                If pdb.isActive Then
                    'deal with active databases
                    'note do we change the db, when the interface is run???
                    'atm no just prepopulate the settings
                    For Each s As security In GMGlobal.Instance.SecList
                        If s.DBname = pdb.DBname Then
                            _Settings.DBconnGM2(s.ConnectionString)
                            GMGlobal.Instance.ThisSec = s

                            Exit For
                        End If
                    Next

                    Exit For
                End If
            Next


            Dim tmpUsers As Users
            ' The Users list built with "POS" is stored globally for other code to use.
            tmpUsers = Users.Create("POS")
            GMGlobal.Instance.Users = tmpUsers

            lblIP.Text = "(This Computers IP Address is: " & GMGlobal.Instance.thisIPaddress & " )"

            TypeListBindingSource.DataSource = TypeList.Create(TypeList.TypeEnum.Departments)
            TypeListDeptPlus.DataSource = TypeList.Create(TypeList.TypeEnum.DeptTime)
            ' Sets the combo's text from the saved tip department rather than through a binding.
            TypeListComboBox.Text = POSset.TipDept.ToString

            RevCentreListBindingSource.DataSource = POSset.revCentres
            ' The time columns are added in code and bound by property name to StartTime and
            ' EndTime on the revenue-department rows shown in the grid.
            Dim NewBeginTime As New GMcommon.TimeColumn
            With NewBeginTime
                .HeaderText = "Begin Time"
                .DataPropertyName = "StartTime"
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            End With


            RevDeptListDataGridView.Columns.Add(NewBeginTime)

            Dim NewEndTime As New GMcommon.TimeColumn
            With NewEndTime
                .HeaderText = "End Time"
                .DataPropertyName = "EndTime"
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            End With
            RevDeptListDataGridView.Columns.Add(NewEndTime)
        Catch ex As Exception
            msgMess = "Errors in POS settings." & vbCrLf & ex.Message & vbCrLf & "Will now TERMINATE."
            msgButtons = MessageBoxButtons.OK
            MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Hand)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Settings are saved first. If saving fails, the department check is skipped entirely.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            POSset.Save()
        Catch ex As Exception
            MessageBox.Show("Settings could not be saved." & vbCrLf & ex.Message, Caption, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End Try
        Try
            Dim ExistOrNot As Boolean
            Dim MissingExist As Boolean
            Dim MissingNonExist As Boolean
            Dim Buttons As MessageBoxButtons
            ' Index 0 holds the tip department. Each distinct non-empty DeptName from every
            ' revenue centre is appended, and i tracks the last index. For example, tip A with
            ' departments B, A, C gives A, B, C with i = 2. The field values of each Department
            ' come from whatever database is connected at this point.
            Dim tmpDeptArray(0) As Department
            tmpDeptArray(0) = Department.Create(POSset.TipDept)
            Dim i As Integer = 0
            For Each rc As RevCentre In POSset.revCentres
                For Each rd As RevDept In rc.revDeptList
                    If rd.DeptName <> "" Then
                        ExistOrNot = False
                        For Each d As Department In tmpDeptArray
                            If d.DeptName = rd.DeptName Then
                                ExistOrNot = True
                                Exit For
                            End If
                        Next
                        If Not ExistOrNot Then
                            i += 1
                            ReDim Preserve tmpDeptArray(i)
                            tmpDeptArray(i) = Department.Create(rd.DeptName)
                        End If
                    End If
                Next
            Next
            ' MissingExist records a gap in any database. MissingNonExist is reset for each active
            ' database and is used to leave the security loop once that database has been flagged.
            MissingExist = False
            MissingNonExist = False
            Dim tmpDBs() As security = Nothing
            Dim dbsInd As Integer = 0
            For Each db As POSdb In POSset.posDBs
                If db.isActive Then
                    MissingNonExist = False
                    For Each s As security In GMGlobal.Instance.SecList
                        If s.DBname = db.DBname Then
                            ' Reconnects only when the current connection string differs, because
                            ' Exist below is checked against whichever database is connected.
                            If _Settings.DBgm2Conn <> s.ConnectionString Then
                                'change db
                                _Settings.DBconnGM2(s.ConnectionString)
                                GMGlobal.Instance.ThisSec = s
                            End If

                                ' Each active database is switched to in turn unless already
                                ' connected, and then checked. The first missing department adds that
                                ' database to tmpDBs once and stops its check, so no database is
                                ' listed twice.
                                For i = 0 To UBound(tmpDeptArray)
                                    If Not Department.Create(tmpDeptArray(i).DeptName).Exist Then
                                        MissingExist = True
                                        MissingNonExist = True
                                        ' ReDim Preserve grows tmpDBs by one while keeping the
                                        ' earlier entries, and dbsInd stays equal to the number of
                                        ' databases listed.
                                        ReDim Preserve tmpDBs(0 To dbsInd)
                                        tmpDBs(dbsInd) = s
                                        dbsInd += 1
                                        Exit For
                                    End If
                                Next
                        End If

                        If MissingNonExist Then Exit For
                    Next
                End If
            Next
            'deal with non existent
            Dim madeDepts As Boolean = False
            Mess = "These departments do not exist in all the active databases." & vbCrLf & "Select <OK> to create them"    'in case we need to specify one
            Buttons = MessageBoxButtons.OKCancel
            ' tmpDBs holds at least one entry whenever MissingExist is True, so the loop below has
            ' something to walk.
            If MissingExist Then
                Result = MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Question)
                If Result = DialogResult.OK Then
                    ' Each flagged database is connected in turn, and only the departments still
                    ' missing there are saved. Their values are copied from the templates in
                    ' tmpDeptArray. The connection is left on the last database in the list.
                    For Each tmpS As security In tmpDBs
                        _Settings.DBconnGM2(tmpS.ConnectionString)
                        GMGlobal.Instance.ThisSec = tmpS

                        For i = 0 To UBound(tmpDeptArray)
                            Dim tmpD As Department = Department.Create(tmpDeptArray(i).DeptName)
                            If Not tmpD.Exist Then
                                tmpD.DeptName = tmpDeptArray(i).DeptName
                                tmpD.DebitCredit = tmpDeptArray(i).DebitCredit
                                tmpD.InclExcl = tmpDeptArray(i).InclExcl
                                tmpD.VAT = tmpDeptArray(i).VAT
                                tmpD.Inactive = tmpDeptArray(i).Inactive
                                tmpD.GuestDeptYN = tmpDeptArray(i).GuestDeptYN
                                tmpD.DeptFranch = tmpDeptArray(i).DeptFranch
                                tmpD.NonRevenue = tmpDeptArray(i).NonRevenue
                                tmpD.GLcode = tmpDeptArray(i).GLcode
                                tmpD.ConfYN = tmpDeptArray(i).ConfYN
                                tmpD.DeptGroup = tmpDeptArray(i).DeptGroup
                                tmpD.BudgetYN = tmpDeptArray(i).BudgetYN
                                tmpD.GLcode = tmpDeptArray(i).GLcode
                                tmpD.Save()
                            End If
                        Next
                    Next
                    madeDepts = True
                End If
            End If
            Caption = "Guest Manager POS settings"    'in case we need to specify one
            Buttons = MessageBoxButtons.OK
            ' The warning appears only when something was missing and the user pressed Cancel;
            ' otherwise success is reported.
            If MissingExist And Not madeDepts Then
                Mess = "Settings have been saved, but some database(s) do not have the required departments for this interface to work!" & vbCrLf & "Please correct."
            Else
                Mess = "Settings have been saved successfuly."
            End If

            MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Errors while checking or creating departments." & vbCrLf & ex.Message, Caption, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Blank names and names that already exist are ignored. ResetBindings makes the list box show
    ''' the added centre.
    ''' </summary>
    Private Sub btnNewRev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewRev.Click
        If tbRevCentre.Text = "" Then
            Exit Sub
        End If
        For Each r As RevCentre In POSset.revCentres
            If tbRevCentre.Text = r.RevCentre Then
                Exit Sub
            End If
        Next
        Dim R1 As RevCentre = RevCentre.Create(tbRevCentre.Text)
        POSset.revCentres.Add(R1)
        RevCentreListBindingSource.ResetBindings(False)
        tbRevCentre.Clear()

    End Sub

    ''' <summary>
    ''' Deletes the centre whose name matches the text box exactly. Exit For is required because
    ''' removing an item from the collection inside its For Each would break the enumeration.
    ''' </summary>
    Private Sub btnDelRev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelRev.Click
        If tbRevCentre.Text = "" Then
            Exit Sub
        End If

        For Each r As RevCentre In POSset.revCentres
            If tbRevCentre.Text = r.RevCentre Then
                r.Delete()             'will delete all RevDepts automatically
                POSset.revCentres.Remove(r)
                Exit For
            End If
        Next
        RevCentreListBindingSource.ResetBindings(False)
        tbRevCentre.Clear()

    End Sub

    Private Sub RevCentreListBox_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RevCentreListBox.SelectedIndexChanged
        Try


            ' If nothing is selected or the item is not a RevCentre, r is Nothing. The comparison
            ' then throws, and the empty Catch ignores the selection.
            Dim LB As ListBox = TryCast(sender, ListBox)
            Dim r As RevCentre = TryCast(LB.SelectedItem, RevCentre)
            For Each r1 As RevCentre In POSset.revCentres
                If r1.RevCentre = r.RevCentre Then
                    ' Shows the matching centre's departments and copies its name into the text
                    ' box, so Delete works on the selected centre.
                    RevDeptListDataGridView.DataSource = r1.revDeptList
                    tbRevCentre.Text = r.RevCentre
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Having a handler, even an empty one, stops the DataGridView from showing its default error
    ''' dialog when a cell value cannot be converted.
    ''' </summary>
    Private Sub RevDeptListDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles RevDeptListDataGridView.DataError

    End Sub

    Private Sub btnCalEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalEnd.Click
        Try
            ' The grid's source is a RevDeptList only after a centre has been selected; before
            ' that, the button does nothing.
            Dim RDL As RevDeptList = TryCast(RevDeptListDataGridView.DataSource, RevDeptList)
            If RDL IsNot Nothing Then

                RDL.calEndTimes()
                RevDeptListDataGridView.Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSockCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSockCheck.Click
        Dim Inuse As Boolean = False
        ' Only listening endpoints on this machine are checked: TCP first, and UDP only if TCP
        ' found no match. Outbound connections on the port are not considered.
        Dim ipEndPointArray() As Net.IPEndPoint = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveTcpListeners
        For Each ipEndPoint As Net.IPEndPoint In ipEndPointArray
            If ipEndPoint.Port = POSset.POSsocket Then
                Inuse = True
            End If
        Next

        If Not Inuse Then
            ipEndPointArray = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveUdpListeners
            For Each ipEndPoint As Net.IPEndPoint In ipEndPointArray
                If ipEndPoint.Port = POSset.POSsocket Then
                    Inuse = True

                End If
            Next
        End If

        If Inuse Then
            Mess = "Socket " & POSset.POSsocket.ToString & " is ALREADY in use."
        Else
            Mess = "Socket " & POSset.POSsocket.ToString & " is NOT in use."
        End If

        Buttons = MessageBoxButtons.OK
        MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Information)
    End Sub

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Dim fileName As String = "GMposInterface.exe"
        ' The program is looked for next to this application. If it is found, it is started and
        ' End closes the settings form at once, so edits not yet saved are discarded.
        Dim filePath As String = IO.Path.Combine(My.Application.Info.DirectoryPath, fileName)
        Dim fileInfo As New IO.FileInfo(filePath)
        If fileInfo.Exists Then
            Process.Start(filePath.ToString)
            End
        Else
            Mess = "Interface program not found. (GMposInterface.exe)"
            Buttons = MessageBoxButtons.OK
            MessageBox.Show(Mess, Caption, Buttons, MessageBoxIcon.Stop)


        End If

    End Sub

End Class
