Imports GMIIdac
Imports RalveRel
''' <summary>
''' Table of phone extensions for the current hotel database, keyed by extension number, with the
''' guest now in each room.
''' </summary>
Public Class TMS
    Inherits GMBObase

    ' Structures 

    Public Structure ExtTable
        Public TelExt As String
        Public TelType As String
        Public OwnerName As String
        Public DeptName As String
        '-- Occupied data , none if = '', N.B. if extension is type 'A (Internal)' (ie. not guest extension) then OwnerName is GuestName
        Public ResNo As String 'Reservation number if re room is occupied
        Public GuestNo As Integer 'Room guest number if re room is occupied anf not type A
        Public GuestName As String ' guest title, surname only if type not = 'A'
        Public IOstatus As String ' I = est checked in or no guest (but room not 'Blocked'), O = guest checked out, Normally this should be a dependent dynamic property, asdone for RoomStatus
        Public Addid As String 'addid col, of re RoomStatus , but set = '0' if NO Guest record attached
        Public DBname As String 'Database name of hotel originating this data
    End Structure


    ' Variables 
    Public ET As Dictionary(Of String, ExtTable)

    ' Constructors

    Private Sub New()
        MyBase.New()
        ET = New Dictionary(Of String, ExtTable)
    End Sub


    ' Methods 
    ' There will be a local table of Extensions which are initially loaded from the EXTENSION table.
    ' Extensions of type 'A' are seen as checked in, all others as checked out until a guest occupies the room.

    Public Shared Function Create() As TMS
    'Only called once when CreateTable of realTMS database
        Dim GO As New TMS
        Dim EL As ExtensionList
        'get the Extensions which are applicable to this hotel db 
        EL = ExtensionList.Create()
        GO.ET.Clear()
        Dim EXT As ExtTable
        For Each item As Extension In EL
            EXT = New ExtTable
            EXT.TelExt = Trim(item.TelExt)
            EXT.TelType = Trim(item.TelType)
            EXT.OwnerName = Trim(item.OwnerName)
            EXT.DeptName = item.DeptName
            EXT.ResNo = "" 'indicate not occupied
            EXT.GuestNo = 0
            EXT.GuestName = ""
            EXT.Addid = "0"
            ' Internal type 'A' extensions always count as checked in, with the owner as guest
            ' name. Every other type starts checked out and is only marked in when the occupancy
            ' query below finds an active guest.
            If EXT.TelType = "A" Then
                EXT.IOstatus = "I"
                EXT.GuestName = item.OwnerName
            Else
                EXT.IOstatus = "O"
            End If
            EXT.DBname = Sing.Instance.sConnGM2dbname
            ' A duplicate extension number throws here and ends Create.
            GO.ET.Add(EXT.TelExt, EXT)
        Next
        'Update room occupation info
        Dim sSQL As String
        sSQL = "SELECT e.TELEXT,gro.RESNUMBER,gro.GUESTNO,g.TITLE + ' ' + g.SURNAME AS Gname,g.ADDID "
        sSQL += "FROM GUESTROOMOCCUPATION gro, GUEST g, EXTENSION e "
        ' Only active occupations of 'R' extensions with a guest number below 1000 count. The room
        ' is found by matching the extension owner name to the room name.
        sSQL += "WHERE gro.ACTIVEYN='Y' AND gro.ADDID=g.ADDID AND gro.GUESTNO < 1000 AND e.OWNERNAME=gro.ROOMNAME AND e.TELTYPE='R' "
        Dim dtRT As DataTable = DAC.ExecuteQuery(sSQL)
        For Each dr As DataRow In dtRT.Rows
            ' A row that cannot be applied, for example one with a null GUESTNO, is skipped and
            ' the remaining rows still run.
            Try
                ' ExtTable is a structure, so reading it from the dictionary gives a copy; the
                ' entry is removed, changed and added back. If a room has several active rows, the
                ' last one read wins.
                Dim eTx As ExtTable = Nothing
                If GO.ET.ContainsKey(Trim(dr("TELEXT").ToString)) Then
                    eTx = GO.ET(Trim(dr("TELEXT").ToString))
                    GO.ET.Remove(Trim(dr("TELEXT").ToString))
                    eTx.ResNo = dr("RESNUMBER").ToString
                    eTx.GuestNo = dr("GUESTNO")
                    eTx.GuestName = dr("GNAME").ToString
                    eTx.Addid = dr("ADDID").ToString
                    eTx.IOstatus = "I"
                    eTx.DBname = Sing.Instance.sConnGM2dbname
                    GO.ET.Add(eTx.TelExt, eTx)
                End If
            Catch ex As Exception
            End Try
        Next
        Return GO
    End Function

    ''' <summary>
    ''' Merges the current extension list into the existing table, then applies room occupancy
    ''' again.
    ''' </summary>
    Public Sub Add()
        Dim EL As ExtensionList
        EL = ExtensionList.Create()
        Dim EXT As ExtTable
        For Each item As Extension In EL
            EXT = New ExtTable
            EXT.TelExt = Trim(item.TelExt)
            EXT.TelType = Trim(item.TelType)
            EXT.OwnerName = Trim(item.OwnerName)
            EXT.DeptName = item.DeptName
            EXT.ResNo = "" 'indicate not occupied
            EXT.Addid = "0"
            EXT.GuestNo = 0
            EXT.GuestName = ""
            If EXT.TelType = "A" Then
                EXT.IOstatus = "I"
                EXT.GuestName = item.OwnerName
            Else
                EXT.IOstatus = "O"
            End If
            EXT.DBname = GMGlobal.Instance.ThisSec.DBname
            Try
                ' An extension already in the table throws on Add. The error is swallowed, so its
                ' current data is kept rather than reset.
                ET.Add(EXT.TelExt, EXT)
            Catch ex As Exception
            End Try
        Next
        'Update room occupation info
        Dim sSQL As String
        sSQL = "SELECT e.TELEXT,gro.RESNUMBER,gro.GUESTNO,g.TITLE + ' ' + g.SURNAME AS Gname,g.ADDID "
        sSQL += "FROM GUESTROOMOCCUPATION gro, GUEST g, EXTENSION e "
        sSQL += "WHERE gro.ACTIVEYN='Y' AND gro.ADDID=g.ADDID AND gro.GUESTNO < 1000 AND e.OWNERNAME=gro.ROOMNAME AND e.TELTYPE='R' "
        Dim dtRT As DataTable = DAC.ExecuteQuery(sSQL)
        For Each dr As DataRow In dtRT.Rows
            Try
                Dim eTx As ExtTable = Nothing
                If ET.ContainsKey(Trim(dr("TELEXT").ToString)) Then
                    eTx = ET(Trim(dr("TELEXT").ToString))
                    ET.Remove(Trim(dr("TELEXT").ToString))
                    eTx.ResNo = dr("RESNUMBER").ToString
                    eTx.GuestNo = dr("GUESTNO")
                    eTx.GuestName = dr("GNAME").ToString
                    eTx.Addid = dr("ADDID").ToString
                    eTx.IOstatus = "I"
                    eTx.DBname = Sing.Instance.sConnGM2dbname
                    ET.Add(eTx.TelExt, eTx)
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub
End Class
