' Loads a bindable list of GuestLedgerPosting items for a reservation number, guest number and
' invoice number, and reports whether any item is dirty or invalid. Create passes all three values
' to a stored procedure through DAC. It builds one item per row of every result set and closes the
' reader in all cases. The private constructor makes Create the only way in.
Imports System.ComponentModel
Imports GMIIdac

Public Class GuestLedgerPostingLst
    Inherits BindingList(Of GuestLedgerPosting)

    Private Sub New()
        'require use of factory method
    End Sub

    Public Shared Function Create(ByVal ResNumber As String, ByVal GuestNo As Integer, ByVal InvoiceNumber As Integer) As GuestLedgerPostingLst
        Dim lst As GuestLedgerPostingLst = New GuestLedgerPostingLst
        Dim dataReader As SqlClient.SqlDataReader = Nothing

        ' Only InvoiceNumber gates the query: a 0 returns an empty list, while an empty ResNumber
        ' or a GuestNo of 0 is sent as given.
        If InvoiceNumber <> 0 Then
            Try
                Dim Params(2) As SqlClient.SqlParameter

                Params(0) = DAC.Parameter("ResNumber", ResNumber)
                Params(1) = DAC.Parameter("GuestNo", GuestNo)
                Params(2) = DAC.Parameter("InvoiceNumber", InvoiceNumber)
                dataReader = DAC.ExecuteReader(My.Resources.SP_GuestLedgerPostingRetrieveList, Params)
            Catch ex As Exception
                ' If ProcessException returns, dataReader is still Nothing, so a failed query
                ' yields an empty list.
                Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, args, "GuestLedgerPostingLst_Create error: " & My.Resources.SP_GuestLedgerPostingRetrieveList)
            End Try
        End If
        Try
            ' HasRows checks only the first result set, so later sets are read only when the first
            ' set has rows.
            If dataReader IsNot Nothing AndAlso dataReader.HasRows Then
                Do
                    While dataReader.Read
                        lst.Add(GuestLedgerPosting.Create(dataReader))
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
    ''' True once any item is dirty; False for an empty list.
    ''' </summary>
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Dim dirty As Boolean = False
            If Me IsNot Nothing Then
                For Each account As GuestLedgerPosting In Me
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
    ''' False once any item is invalid; True for an empty list.
    ''' </summary>
    Public ReadOnly Property IsValid() As Boolean
        Get
            Dim valid As Boolean = True
            If Me IsNot Nothing Then
                For Each account As GuestLedgerPosting In Me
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
