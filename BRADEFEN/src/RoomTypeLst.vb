' Loads every room type into a bindable list and reports whether any item is dirty or invalid.
' Create runs a parameterless stored procedure through DAC. It adds one RoomType per row of every
' result set and closes the reader in a Finally block. The private constructor makes Create the
' only way in.
Imports System.ComponentModel
Imports GMIIdac

Public Class RoomTypeLst
    Inherits BindingList(Of RoomType)

    Private Sub New()
        'require use of factory method
    End Sub

    Public Shared Function Create() As RoomTypeLst
        Dim lst As RoomTypeLst = New RoomTypeLst
        Dim dataReader As SqlClient.SqlDataReader = Nothing

        ' Each call runs the procedure again and returns a new list; nothing is kept between
        ' calls.
        Try
            dataReader = DAC.ExecuteReader(My.Resources.SP_RoomTypeRetrieveList)
        Catch ex As Exception
            ' If ProcessException returns, dataReader is still Nothing and an empty list comes
            ' back.
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "RoomTypeLst_Create error: " & My.Resources.SP_RoomTypeRetrieveList)
        End Try
        Try
            ' HasRows tests only the first result set, so later sets are read only when the first
            ' has rows.
            If dataReader IsNot Nothing AndAlso dataReader.HasRows Then
                Do
                    While dataReader.Read
                        lst.Add(RoomType.Create(dataReader))
                    End While
                Loop While dataReader.NextResult
            End If
        Finally
            If dataReader IsNot Nothing Then
                dataReader.Close()
            End If
        End Try
        Return lst
    End Function

    ''' <summary>
    ''' True once any room type is dirty; an empty list gives False, and IsValid below gives True.
    ''' </summary>
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Dim dirty As Boolean = False
            If Me IsNot Nothing Then
                For Each account As RoomType In Me
                    If account.IsDirty Then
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
                For Each account As RoomType In Me
                    If Not account.IsValid Then
                        valid = False
                        Exit For
                    End If
                Next
            End If
            Return valid
        End Get
    End Property


End Class
