' Loads all file-version rows into a bindable list of GMversion, finds a version by file name and
' saves the changed ones. Create reads every row of every result set the list procedure returns.
' IsDirty and IsValid roll up the item flags, and Save walks the items in list order.
#Region "General Namespace"
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports GMIIdac
Imports GMIIdac.DAC
#End Region

Public Class GMversionLst
    Inherits BindingList(Of GMversion)
#Region "CreateNewRec"
    Private Sub New()

    End Sub
#End Region

#Region "CreateGetByPK"
    Public Shared Function Create() As GMversionLst
        Dim Lst As New GMversionLst
        Dim dr As SqlDataReader = Nothing
        Try
            ' A failure here is reported to ErrorHandler and leaves dr Nothing, so the list comes
            ' back empty.
            dr = DAC.ExecuteReader(Dbtype.SQL, My.Resources.SP_GMversionRetrieveList)
        Catch ex As Exception
            Dim appEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, appEx, "GMversionLst_Create error: " + My.Resources.SP_GMversionRetrieveList)
        End Try

        Try
        If dr IsNot Nothing AndAlso dr.HasRows Then
            ' Rows from all result sets are appended in read order; each GMversion.Create(dr) call
            ' copies the row the inner loop just advanced to.
            Do
                Do While dr.Read
                    Lst.Add(GMversion.Create(dr))
                Loop
            Loop While dr.NextResult()
        End If
        Finally
        If dr IsNot Nothing Then
            dr.Close()
        End If
        End Try

        Return Lst
    End Function
#End Region

#Region "List Attributes"
    ''' <summary>
    ''' Stops at the first dirty item, and an empty list is not dirty. IsValid below follows the
    ''' same pattern and gives True for an empty list.
    ''' </summary>
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Dim IsDirtyVar As Boolean = False
            If Me IsNot Nothing Then
                For Each item As GMversion In Me
                    If item.IsDirty Then
                        IsDirtyVar = True
                        Exit For
                    End If
                Next
            End If
            Return IsDirtyVar
        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            Dim IsValidVar As Boolean = True
            If Me IsNot Nothing Then
                For Each item As GMversion In Me
                    If item.IsValid = False Then
                        IsValidVar = False
                        Exit For
                    End If
                Next
            End If
            Return IsValidVar
        End Get
    End Property
#End Region

#Region "GetByPrimaryKey"
    ''' <summary>
    ''' Exact match with the = operator, unlike GMversionDirLst.GetDir, which upper-cases both
    ''' sides. Returns the first match or Nothing.
    ''' </summary>
    Public Function GetVer(ByVal FileName As String) As GMversion

        Dim ver As GMversion = Nothing

        For Each item As GMversion In Me
            If item.FileName = FileName Then
                ver = item
                Exit For
            End If
        Next

        Return ver

    End Function
#End Region

#Region "Save"
    ''' <summary>
    ''' Only items whose IsDirty is True are saved, one at a time in list order; each item's own
    ''' Save reports its errors to ErrorHandler.
    ''' </summary>
    Public Function Save() As Boolean
        Save = True
        For Each item As GMversion In Me
            If item.IsDirty Then
                item.Save()
            End If
        Next

    End Function
#End Region
End Class
