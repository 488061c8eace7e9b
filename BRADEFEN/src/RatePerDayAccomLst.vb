' Loads a bindable list of per-day accommodation rate items for one reservation number and guest
' number, and reports whether any item is dirty or invalid. Create sends both values to a stored
' procedure through DAC. It builds one RatePerDayAccom per row of every result set and closes the
' reader in a Finally block. FullGRO.create relies on it returning an empty list for an empty
' ResNo.
Imports System.ComponentModel
Imports GMIIdac

Public Class RatePerDayAccomLst
    Inherits BindingList(Of RatePerDayAccom)
    Private Const CN_Guestno As String = "Guestno"
    Private Const CN_ResNo As String = "ResNo"

    Private Sub New()
        'require use of factory method
    End Sub

    Public Shared Function Create(ByVal ResNo As String, ByVal GuestNo As Short) As RatePerDayAccomLst
        Dim lst As RatePerDayAccomLst = New RatePerDayAccomLst
        Dim dataReader As SqlClient.SqlDataReader = Nothing

        ' Only ResNo gates the query: an empty ResNo returns an empty list, while a GuestNo of 0
        ' is still sent.
        If ResNo <> "" Then
            Try
                Dim Params(1) As SqlClient.SqlParameter

                Params(0) = DAC.Parameter(CN_Guestno, GuestNo)
                Params(1) = DAC.Parameter(CN_ResNo, ResNo)
                dataReader = DAC.ExecuteReader(My.Resources.SP_RatePerDayAccomRetrieveList, Params)
            Catch ex As Exception
                ' If ProcessException returns, the reader stays Nothing and an empty list is
                ' returned.
                Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, args, "RatePerDayAccomLst_Create error: " & My.Resources.SP_RatePerDayAccomRetrieveList)
            End Try
        End If
        Try
            ' HasRows is checked on the first result set only, so later sets are read only when it
            ' has rows.
            If dataReader IsNot Nothing AndAlso dataReader.HasRows Then
                Do
                    While dataReader.Read
                        lst.Add(RatePerDayAccom.Create(dataReader))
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
    ''' True once any rate is dirty; False for an empty list.
    ''' </summary>
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Dim dirty As Boolean = False
            If Me IsNot Nothing Then
                For Each account As RatePerDayAccom In Me
                    If account.IsDirty Then
                        dirty = True
                        Exit For
                    End If
                Next
            End If
            Return dirty
        End Get
    End Property

    ''' <summary>
    ''' False once any rate is invalid; True for an empty list.
    ''' </summary>
    Public ReadOnly Property IsValid() As Boolean
        Get
            Dim valid As Boolean = True
            If Me IsNot Nothing Then
                For Each account As RatePerDayAccom In Me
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
