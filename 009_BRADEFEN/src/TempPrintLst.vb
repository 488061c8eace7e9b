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
    ''' Replaces every stored TempPrint row of UserID with the dirty items of this list. Always
    ''' returns True.
    ''' </summary>
    Public Function Save(ByVal UserID As String) As Boolean
        Try
            ' If the delete fails, the error is ignored and saving still goes on.
            DAC.ExecuteNonquery("Delete FROM TempPrint WHERE USERID='" & Replace(UserID, "'", "''") & "'")
        Catch ex As Exception
            'do nothings
        End Try
        For Each item As TempPrint In Me
            ' Items that are not dirty are not written back after the delete. Dirty items are
            ' stamped with UserID before saving.
            If item.IsDirty Then
                item.UserId = UserID
                item.Save()
            End If
        Next

        Return True
    End Function

End Class
