' Loads a bindable list of GuestRoomOccupation items for one reservation number and reports
' whether any item is dirty or invalid. Create sends ResNumber to a stored procedure through DAC.
' It turns each row of every result set into an item with GuestRoomOccupation.Create and closes
' the reader in a Finally block. The private constructor makes Create the only way in.
Imports System.ComponentModel
Imports GMIIdac

Public Class GuestRoomOccupationLst
    Inherits BindingList(Of GuestRoomOccupation)
    Private Const CN_ResNumber As String = "ResNumber"

    Private Sub New()
        'require use of factory method
    End Sub

    Public Shared Function Create(ByVal ResNumber As String) As GuestRoomOccupationLst
        Dim lst As GuestRoomOccupationLst = New GuestRoomOccupationLst
        Dim dataReader As SqlClient.SqlDataReader = Nothing

        ' An empty ResNumber skips the query and returns an empty list.
        If ResNumber <> "" Then
            Try
                Dim Params(0) As SqlClient.SqlParameter

                Params(0) = DAC.Parameter(CN_ResNumber, ResNumber)
                dataReader = DAC.ExecuteReader(My.Resources.SP_GuestRoomOccupationRetrieveList, Params)
            Catch ex As Exception
                ' If ProcessException returns, the reader stays Nothing and an empty list comes
                ' back.
                Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, args, "GuestRoomOccupationLst_Create error: " & My.Resources.SP_GuestRoomOccupationRetrieveList)
            End Try
        End If
        Try
        ' HasRows looks only at the first result set, so later sets are drained only when it has
        ' rows.
        If dataReader IsNot Nothing AndAlso dataReader.HasRows Then
            Do
                While dataReader.Read
                    lst.Add(GuestRoomOccupation.Create(dataReader))
                End While
            Loop While dataReader.NextResult
        End If
        Finally
        ' This closes the reader even when an item's Create throws partway through.
        If dataReader IsNot Nothing Then
            dataReader.Close()
        End If
        End Try
        Return lst
    End Function

    ''' <summary>
    ''' True once any occupation is dirty; an empty list gives False, and IsValid below gives True
    ''' for an empty list.
    ''' </summary>
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Dim dirty As Boolean = False
            If Me IsNot Nothing Then
                For Each guest As GuestRoomOccupation In Me
                    If guest.IsDirty Then
                        dirty = True
                        Exit For
                    End If
                Next
            End If
            Return dirty
        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            Dim valid As Boolean = True
            If Me IsNot Nothing Then
                For Each guest As GuestRoomOccupation In Me
                    If Not guest.IsValid Then
                        valid = False
                        Exit For
                    End If
                Next
            End If
            Return valid
        End Get
    End Property

End Class
