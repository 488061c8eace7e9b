' Collects the payments of one reservation whose comment contains DEPOSIT, optionally narrowed to
' one payment type name, in ascending UnqID order. Create builds the query text itself, doubling
' single quotes in both values so that AB'1 becomes AB''1. It then loads each Payment separately
' by its UnqID.
Imports System.ComponentModel
Imports GMIIdac

Public Class PaymentDepositList
    Inherits BindingList(Of Payment)

    Private Sub New()
        'require use of factory method
    End Sub

    Public Shared Function Create(ByVal ResNo As String, ByVal PayTypeName As String) As PaymentDepositList
        Dim lst As PaymentDepositList = New PaymentDepositList

        Dim ds As DataTable
        Dim sql As String
        Dim dr As DataRow

        ' An empty ResNo returns an empty list without querying. There is no Try here, so anything
        ' thrown by ExecuteQuery or Payment.Create reaches the caller.
        If ResNo <> "" Then
            sql = String.Empty
            ' An empty PayTypeName drops the payment type condition, so deposits of every type
            ' match.
            If PayTypeName = "" Then

                sql = "SELECT UnqID FROM Payment WHERE ResNumber = '" & ResNo.ToString.Replace("'", "''") & "'  "
                sql = sql & " AND COMMENT LIKE '%DEPOSIT%' ORDER BY UNQID"
            Else
                sql = "SELECT UnqID FROM Payment WHERE ResNumber = '" & ResNo.ToString.Replace("'", "''") & "' AND PaymentTypeName = '" & PayTypeName.Replace("'", "''") & "' "
                sql = sql & " AND COMMENT LIKE '%DEPOSIT%' ORDER BY UNQID"
            End If

            ds = DAC.ExecuteQuery(sql)

            For Each dr In ds.Rows
                lst.Add(Payment.Create(CInt(dr("UnqID"))))
            Next
        End If

        Return lst
    End Function

End Class
