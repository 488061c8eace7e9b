' Loads a bindable list of AccountInvoice items for one invoice number and reports whether any
' item is dirty or any is invalid. Create runs a stored procedure through DAC with an
' InvoiceNumber parameter. It builds one item per row of every result set with
' AccountInvoice.Create and always closes the reader. The private constructor makes Create the
' only way to get an instance.
Imports System.ComponentModel
Imports GMIIdac

Public Class AccountInvoiceLst
    Inherits BindingList(Of AccountInvoice)
    Private Const CN_InvoiceNumber As String = "InvoiceNumber"

    Private Sub New()
        'require use of factory method
    End Sub

    Public Shared Function Create(ByVal InvoiceNumber As Integer) As AccountInvoiceLst
        Dim lst As AccountInvoiceLst = New AccountInvoiceLst
        Dim dataReader As SqlClient.SqlDataReader = Nothing

        ' An InvoiceNumber of 0 skips the query, so the reader stays Nothing and an empty list is
        ' returned.
        If InvoiceNumber <> 0 Then
            Try
                Dim Params(0) As SqlClient.SqlParameter

                Params(0) = DAC.Parameter(CN_InvoiceNumber, InvoiceNumber)
                dataReader = DAC.ExecuteReader(My.Resources.SP_AccountInvoiceRetrieveList, Params)
            Catch ex As Exception
                ' If ProcessException returns, dataReader is still Nothing, so a failed query also
                ' gives an empty list rather than an exception.
                Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                ErrorHandler.ProcessException(My.Application, args, "AccountInvoiceLst_Create error: " & My.Resources.SP_AccountInvoiceRetrieveList)
            End Try
        End If
        Try
            ' HasRows is tested once, on the first result set, and the Do loop then drains each
            ' set in turn, so rows in later sets are read only when the first set has rows.
            If dataReader IsNot Nothing AndAlso dataReader.HasRows Then
                Do
                    While dataReader.Read
                        lst.Add(AccountInvoice.Create(dataReader))
                    End While
                Loop While dataReader.NextResult
            End If
        Finally
            ' This runs even when an item's Create throws partway, so the reader is closed before
            ' the exception leaves.
            If dataReader IsNot Nothing Then
                dataReader.Close()
            End If
        End Try
        Return lst
    End Function

    ''' <summary>
    ''' True as soon as one item is dirty; an empty list gives False.
    ''' </summary>
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Dim dirty As Boolean = False
            If Me IsNot Nothing Then
                For Each account As AccountInvoice In Me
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
    ''' False as soon as one item is invalid; an empty list gives True.
    ''' </summary>
    Public ReadOnly Property IsValid() As Boolean
        Get
            Dim valid As Boolean = True
            If Me IsNot Nothing Then
                For Each account As AccountInvoice In Me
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
