Imports System.ComponentModel
Imports GMIIdac

''' <summary>
''' Print rows kept per user. Create loads nothing, so the list starts empty.
''' </summary>
Public Class TempPrintLst
    Inherits BindingList(Of TempPrint)

    Private Sub New()
        'require use of factory method
    End Sub

    Public Shared Function Create() As TempPrintLst
        Dim lst As TempPrintLst = New TempPrintLst

        Return lst
    End Function

    Public ReadOnly Property IsDirty() As Boolean
        Get
            Dim dirty As Boolean = False
            If Me IsNot Nothing Then
                For Each rate As TempPrint In Me
                    If rate.IsDirty Then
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
                For Each rate As TempPrint In Me
                    If Not rate.IsValid Then
                        valid = False
                        Exit For
                    End If
                Next
            End If
            Return valid
        End Get
    End Property

    ''' <summary>
    ''' Replaces every stored TempPrint row of UserID with the items of this list. Returns
    ''' False if the delete fails.
    ''' </summary>
    Public Function Save(ByVal UserID As String) As Boolean
        Try
            ' If the delete fails, nothing is saved and False is returned.
            DAC.ExecuteNonquery("Delete FROM TempPrint WHERE USERID='" & Replace(UserID, "'", "''") & "'")
        Catch ex As Exception
            Return False
        End Try
        For Each item As TempPrint In Me
            ' Every item is stamped with UserID and inserted again after the delete.
            item.UserId = UserID
            item.MarkAdded()
            item.Save()
        Next

        Return True
    End Function

End Class
