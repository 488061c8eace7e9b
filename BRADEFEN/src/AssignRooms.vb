' Gives each guest room occupancy in a list a free room name. It calls an availability stored
' procedure with the entry's DDate, ADate and RoomType. Both Create overloads wrap the list in a
' private instance and call FindRoom for each entry. FindRoom skips any room already named
' anywhere in the same list, so a room picked earlier in the loop is not reused. The second
' overload also sends the current reservation numbers to the procedure as XML, and Create returns
' False as soon as one entry finds no room.
Imports GMIIdac

Public Class AssignRooms
    Private Const CN_DDate As String = "DDate"
    Private Const CN_ADate As String = "ADate"
    Private Const CN_RoomType As String = "RoomType"
    Private Const CN_StartDate As String = "StartDate"
    Private Const CN_EndDate As String = "EndDate"
    Private Const CN_List As String = "List"

    Private _groLst As GROlist
    Private _gro As GuestRoomOccupation
    Private _resCurrLst As ResList

    Public Property GROinLst() As GROlist
        Get
            Return _groLst
        End Get
        Set(ByVal value As GROlist)
            _groLst = value
        End Set
    End Property

    Public Property GRO() As GuestRoomOccupation
        Get
            Return _gro
        End Get
        Set(ByVal value As GuestRoomOccupation)
            _gro = value
        End Set
    End Property

    Private Property CurrResLst() As ResList
        Get
            Return _resCurrLst
        End Get
        Set(ByVal value As ResList)
            _resCurrLst = value
        End Set
    End Property

    ''' <summary>
    ''' Private, so instances come only from the shared Create methods, which set the list before
    ''' FindRoom reads it.
    ''' </summary>
    Private Sub New()
        _groLst = Nothing
        _gro = Nothing
        _resCurrLst = Nothing
    End Sub

    Public Shared Function Create(ByRef groInLst As GROlist) As Boolean
        Create = True

        Dim livObj As New AssignRooms
        livObj._groLst = groInLst

        ' Entries are changed in place, so the caller's list gets the room names. On the first
        ' failure the loop stops: that entry's RoomName is now empty and later entries keep
        ' whatever RoomName they had.
        For Each item In livObj._groLst
            item.RoomName = livObj.FindRoom(item)
            If item.RoomName = "" Then
                Create = False
                Exit For

            End If

        Next

        Return Create

    End Function

    Public Shared Function Create(ByRef groInLst As GROlist, ByVal resCurrInLst As ResList) As Boolean
        Create = True

        Dim livObj As New AssignRooms
        livObj.CurrResLst = resCurrInLst

        livObj._groLst = groInLst
        Dim rLst() As String = New String() {}
        Dim Idx As Integer = 0

        For Each item In livObj.CurrResLst
            ReDim Preserve rLst(Idx)
            rLst(Idx) = item.ResNumber
            Idx += 1

        Next

        ' Two reservations R1 and R2 give
        ' <Reservations><ResNo>R1</ResNo><ResNo>R2</ResNo></Reservations>. With no reservations
        ' the text is still non-empty, so FindRoom still uses the Ex procedure.
        Dim xList As String = "<Reservations>"
        For Each item In rLst
            xList += "<ResNo>" + item + "</ResNo>"

        Next
        xList += "</Reservations>"

        For Each item In livObj._groLst
            item.RoomName = livObj.FindRoom(item, xList)
            If item.RoomName = "" Then
                Create = False
                Exit For

            End If

        Next

        Return Create

    End Function

    Private Function FindRoom(ByVal groIn As GuestRoomOccupation, Optional ByVal xmlList As String = "") As String
        FindRoom = String.Empty

        Try
            Dim dt As DataTable
            ' An empty xmlList selects the plain procedure; any other value selects the Ex
            ' procedure, which also receives the list.
            If xmlList = "" Then
                dt = gmiiDAC.DAC.ExecuteDataTable(My.Resources.SP_GetAvailableRooms, _
                                     gmiiDAC.DAC.Parameter(CN_DDate, groIn.DDate), _
                                     gmiiDAC.DAC.Parameter(CN_ADate, groIn.ADate), _
                                     gmiiDAC.DAC.Parameter(CN_RoomType, groIn.RoomType))

            Else
                dt = gmiiDAC.DAC.ExecuteDataTable(My.Resources.SP_GetAvailableRoomsEx, _
                                                     gmiiDAC.DAC.Parameter(CN_DDate, groIn.DDate), _
                                                     gmiiDAC.DAC.Parameter(CN_ADate, groIn.ADate), _
                                                     gmiiDAC.DAC.Parameter(CN_RoomType, groIn.RoomType), _
                                                     gmiiDAC.DAC.Parameter(CN_List, xmlList))
            End If

            If Not (dt Is Nothing) And dt.Rows.Count > 0 Then
                Dim Rm As String
                Dim gro As GuestRoomOccupation
                ' The first returned room not already named in the list wins. For example, rows
                ' 101 and 102, with 101 already held by another entry, give 102.
                For Each dr As DataRow In dt.Rows
                    Rm = dr("RoomName").ToString

                    For Each gro In Me.GROinLst
                        If gro.RoomName = Rm Then
                            Rm = ""
                            Exit For
                        End If
                    Next

                    If Rm <> "" Then
                        FindRoom = Rm
                        Exit Function
                    End If

                Next

            End If

        Catch ex As Exception
            ' The error goes to the shared handler and the result stays the String.Empty set at
            ' the top, which Create treats as no room found.
            Dim uEx As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            gmiiDAC.ErrorHandler.ProcessException(My.Application, uEx, "FindRoom")

        End Try

    End Function


End Class
