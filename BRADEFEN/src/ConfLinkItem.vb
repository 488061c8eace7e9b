' Holds one key and description pair read by key from the database, following the same pattern as
' ConfBook. Setters report real changes through DataStateChanged, Create loads or prepares an
' instance, and Save writes it back with its entity state. Unlike ConfBook, a failed read in
' Create is rethrown to the caller after being reported, and Save copies nothing back from the
' procedure's result.
Imports GMIIdac
Imports GMIIdac.DAC

Public Class ConfLinkItem

    Inherits GMBObase

#Region " Constructors "
    ''' <summary>
    ''' Private so instances come only from Create.
    ''' </summary>
    Private Sub New()

    End Sub
#End Region

#Region " Table Column Name Cosntants "

    Private Const CN_LinkKey As String = "LinkKey"
    Private Const CN_LinkDesc As String = "LinkDesc"

#End Region

#Region " Entity Properties Private Variables "

    Private _LinkKey As String = String.Empty
    Private _LinkDesc As String = String.Empty
    Private _Exist As Boolean = False
#End Region

#Region " Properties "

    Public Property LinkKey() As String
        Get
            Return _LinkKey
        End Get
        Set(ByVal Value As String)
            ' Nothing and an empty string compare equal in VB, so that assignment is not reported
            ' as a change.
            If (_LinkKey <> Value) Then
                DataStateChanged(CN_LinkKey, EntityStateEnum.Modified)
                _LinkKey = Value
            End If
        End Set
    End Property

    Public Property LinkDesc() As String
        Get
            Return _LinkDesc
        End Get
        Set(ByVal Value As String)
            If (_LinkDesc <> Value) Then
                DataStateChanged(CN_LinkDesc, EntityStateEnum.Modified)
                _LinkDesc = Value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Static method to create class instance with data
    ''' </summary>
    Public Shared Function Create(ByVal LinkKey As String) As ConfLinkItem
        ' Stays Nothing only when no data is read; a failed read is reported and rethrown so it
        ' is not mistaken for a missing key.
        Dim dt As DataTable = Nothing
        Try
            Dim sql As String = My.Resources.SP_ConfLinkItemRetrieveByID

            ' The key alone identifies the row, and only the first returned row is used.
            Dim sqlParameters() As System.Data.SqlClient.SqlParameter = {Parameter(CN_LinkKey, LinkKey)}
            dt = ExecuteDataTable(sql, sqlParameters)
        Catch ex As Exception
            Dim tmpException As _
                                New Microsoft.VisualBasic.ApplicationServices. _
                                UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, tmpException, "ConfLinkItem_Create error: " & My.Resources.SP_ConfLinkItemRetrieveByID)
            Throw
        End Try

        Dim ret As New ConfLinkItem

        If Not (dt Is Nothing) AndAlso (dt.Rows.Count > 0) Then
            With dt.Rows(0)
                ret.LinkKey = .Item(CN_LinkKey).ToString
                ret.LinkDesc = .Item(CN_LinkDesc).ToString

                ' Placed after both assignments so that their Modified reports do not survive; a
                ' row that was read starts Unchanged.
                ret.DataStateChanged(String.Empty, EntityStateEnum.Unchanged)
            End With

            ret.Exist = True
        Else
            ' When nothing matched, the requested key is kept and the item is marked Added, so the
            ' next Save sends Added as the row state.
            ret.LinkKey = LinkKey.ToString
            ret.Exist = False
            ret.DataStateChanged(String.Empty, EntityStateEnum.Added)
        End If

        Return ret
    End Function

    Public Function Save() As Boolean
        Dim bRes As Boolean = False

        Try
            Dim sql As String = My.Resources.SP_ConfLinkItemSave

            Dim sqlParameters() As System.Data.SqlClient.SqlParameter = {Parameter(CN_LinkKey, LinkKey), Parameter(CN_LinkDesc, LinkDesc), _
                Parameter(CN_RowState, EntityState.ToString)}
            ' The returned table is not read, since the key is already known from Create and no
            ' field is updated from the database.
            Dim dt As DataTable = ExecuteDataTable(sql, sqlParameters)

            DataStateChanged(String.Empty, EntityStateEnum.Unchanged)
            Exist = True
            bRes = True

        Catch se As SqlClient.SqlException
            ' Failures are reported and turned into a False result. The entity state and Exist
            ' keep their earlier values because the lines that reset them are skipped.
            Dim tmpSqlException As _
                                New Microsoft.VisualBasic.ApplicationServices. _
                                UnhandledExceptionEventArgs(True, se)
            ErrorHandler.ProcessException(My.Application, tmpSqlException, "ConfLinkItem_Save error: " & My.Resources.SP_ConfLinkItemSave)
            bRes = False
        Catch ex As Exception
            Dim tmpException As _
                                New Microsoft.VisualBasic.ApplicationServices. _
                                UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, tmpException, "ConfLinkItem_Create error: " & My.Resources.SP_ConfLinkItemSave)
            bRes = False
        End Try

        Return bRes
    End Function

#End Region

End Class
