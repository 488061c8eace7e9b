' Loads every version directory into a bindable list and looks entries up by subdirectory name or
' by key. Create reads all rows from every result set of the list procedure into GMversionDir
' objects, and IsDirty and IsValid roll up the item flags.
#Region "General Namespace"
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports GMIIdac
Imports GMIIdac.DAC
#End Region

Public Class GMversionDirLst
    Inherits BindingList(Of GMversionDir)
#Region "CreateNewRec"
    Private Sub New()

    End Sub
#End Region

#Region "CreateGetByPK"
    Public Shared Function Create() As GMversionDirLst
        Dim Lst As New GMversionDirLst
        Dim dr As SqlDataReader = Nothing
        Try
            ' If this call throws, the error goes to ErrorHandler and dr stays Nothing, so Create
            ' returns an empty list rather than failing.
            dr = DAC.ExecuteReader(Dbtype.SQL, My.Resources.SP_GMversionDirRetrieveList)
        Catch ex As Exception
            Dim appEx As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, appEx, "GMversionDirLst_Create error: " + My.Resources.SP_GMversionDirRetrieveList)
        End Try

        Try
            If dr IsNot Nothing AndAlso dr.HasRows Then
                ' The outer loop walks every result set the procedure returns and the inner loop
                ' every row in it, so rows from all sets end up in one list.
                Do
                    Do While dr.Read
                        Lst.Add(GMversionDir.Create(dr))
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
    ''' True as soon as one item is dirty, and an empty list gives False. IsValid below mirrors
    ''' this: it gives True for an empty list and False at the first invalid item.
    ''' </summary>
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Dim IsDirtyVar As Boolean = False
            If Me IsNot Nothing Then
                For Each item As GMversionDir In Me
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
                For Each item As GMversionDir In Me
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
    ''' Upper-cases both sides for a case-insensitive match, so "Bin" finds an item named "BIN".
    ''' Returns the first match or Nothing; DirName must not be Nothing, because ToUpper is called
    ''' on it.
    ''' </summary>
    Public Function GetDir(ByVal DirName As String) As GMversionDir

        Dim ver As GMversionDir = Nothing

        For Each item As GMversionDir In Me
            If item.SubDirectoryName.ToUpper = DirName.ToUpper Then
                ver = item
                Exit For
            End If
        Next

        Return ver

    End Function

    ''' <summary>
    ''' Linear search by key that returns the first match, or Nothing when no item has that key.
    ''' </summary>
    Public Function GetDir(ByVal DirectoryKey As Integer) As GMversionDir

        Dim ver As GMversionDir = Nothing

        For Each item As GMversionDir In Me
            If item.DirectoryKey = DirectoryKey Then
                ver = item
                Exit For
            End If
        Next

        Return ver

    End Function
#End Region
End Class
