Imports GMIIdac

''' <summary>
''' Business object for one travel agent group row, loaded by UnqID and saved through one stored
''' procedure that receives the row state.
''' </summary>
Public Class TravelAgentGroup
    Inherits GMBObase
#Region "Interface"


#Region "Constants"

    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_TAGgroup As String = "TAGgroup"


#End Region

#Region "Variables"

    Private _UnqID As Integer = 0
    Private _TAGgroup As String = String.Empty


#End Region

    Private Sub New()
    End Sub


#Region "Property UnqID As Integer"

    ''' <summary>
    ''' sets or returns
    ''' </summary>
    ''' <value>set as Integer value</value>
    ''' <returns>as Integer value</returns>
    ''' <remarks></remarks>
    Public Property UnqID() As Integer
        Get
            UnqID = _UnqID
        End Get
        Set(ByVal value As Integer)
            ' The record is marked Modified only on a real change, so reassigning the same value
            ' keeps it Unchanged.
            If _UnqID <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UnqID = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAGgroup as String"

    ''' <summary>
    ''' sets or returns
    ''' </summary>
    ''' <value>as String value</value>
    ''' <returns>as String value</returns>
    ''' <remarks></remarks>
    Public Property TAGgroup() As String
        Get
            TAGgroup = _TAGgroup
        End Get
        Set(ByVal value As String)
            If _TAGgroup <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAGgroup = value
            End If
        End Set
    End Property

#End Region

#Region "Property Exist as boolean"

    Private _Exist As Boolean = False
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Exist = _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region


#Region "Shared function Create(int UnqID) as TravelAgentGroup"

    ''' <summary>
    ''' loads the TravelAgentGroup for given id
    ''' </summary>
    ''' <param name="UnqID">Unique id</param>
    ''' <returns>Travel Agent Group object</returns>
    ''' <remarks></remarks>
    Public Shared Function Create(ByVal UnqID As Integer) As TravelAgentGroup
        Dim dtE As Data.DataTable = Nothing
        'populate values

        Try
            ' A failed retrieve is reported and leaves dtE Nothing, so a new Added record is
            ' returned.
            dtE = DAC.ExecuteDataTable(My.Resources.SP_TravelAgentGroupRetrieveByID, _
                            DAC.Parameter(CN_UnqID, UnqID))
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TravelAgentGroup_Create error: " & My.Resources.SP_TravelAgentGroupRetrieveByID)


        End Try

        Dim net As New TravelAgentGroup()

        'populate values
        If dtE IsNot Nothing AndAlso dtE.Rows.Count > 0 Then
            With dtE.Rows(0)
                ' UnqID must be non-null; CInt of DBNull throws outside the Try.
                net.UnqID = CInt(.Item(CN_UnqID))
                net.TAGgroup = .Item(CN_TAGgroup).ToString


                ' Must follow the assignments above, which each marked the record Modified.
                net.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)


            End With


            net.Exist = True
        Else
            ' The id is assigned before Added is set, so the setter cannot replace Added with
            ' Modified.
            net.UnqID = UnqID
            net.Exist = False
            net.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        'return net
        Return net
    End Function

#End Region

#Region "Save() as boolean"

    ''' <summary>
    ''' saves the current data to the DB
    ''' </summary>
    ''' <returns>true if update was successful; false if error occurred.</returns>
    ''' <remarks></remarks>
    Public Function Save() As Boolean
        'result var
        Dim result As Boolean = False
        Dim dtE As Data.DataTable

        Try


            dtE = DAC.ExecuteDataTable(My.Resources.SP_TravelAgentGroupSave, _
                                    DAC.Parameter(CN_UnqID, UnqID), _
                                    DAC.Parameter(CN_TAGgroup, TAGgroup), _
                                    DAC.Parameter(CN_RowState, EntityState.ToString))
            'case if id was added
            If Me.EntityState = GMBObase.EntityStateEnum.Added Then
                ' Read before the reset below, while the state is still Added. An empty result
                ' makes Save return False.
                Me.UnqID = dtE.Rows(0).Item(CN_UnqID)

            End If
            Me.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Me.Exist = True


            result = True
        Catch ex As System.Data.SqlClient.SqlException
            'SQL errors, such as inserting the same record a second time, are reported and return False
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TravelAgentGroup_Save error: " & My.Resources.SP_TravelAgentGroupSave)
            result = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TravelAgentGroup_Create error: " & My.Resources.SP_TravelAgentGroupSave)
            result = False

        End Try


        ' A SqlException is reported and returns False, with EntityState and Exist unchanged.
        Return result

    End Function

#End Region

#End Region



End Class
