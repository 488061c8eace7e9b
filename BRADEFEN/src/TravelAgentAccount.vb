Imports GMIIdac

''' <summary>
''' Business object for one travel agent account row, loaded by UnqID and saved through one stored
''' procedure that receives the row state.
''' </summary>
Public Class TravelAgentAccount
    Inherits GMBObase
#Region "Interface"


#Region "Constants"

    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_AccountNumber As String = "AccountNumber"
    Private Const CN_TAnumber As String = "TAnumber"

#End Region

#Region "Variables"

    Private _UnqID As Integer = 0
    Private _AccountNumber As String = String.Empty
    Private _TAnumber As String = String.Empty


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
            ' The record is marked Modified only on a real change, so assigning the same value
            ' keeps a loaded record Unchanged.
            If _UnqID <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UnqID = value
            End If
        End Set
    End Property

#End Region

#Region "Property AccountNumber as String"

    ''' <summary>
    ''' sets or returns
    ''' </summary>
    ''' <value>as String value</value>
    ''' <returns>as String value</returns>
    ''' <remarks></remarks>
    Public Property AccountNumber() As String
        Get
            AccountNumber = _AccountNumber
        End Get
        Set(ByVal value As String)
            If _AccountNumber <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountNumber = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAnumber as String"

    ''' <summary>
    ''' sets or returns
    ''' </summary>
    ''' <value>as String value</value>
    ''' <returns>as String value</returns>
    ''' <remarks></remarks>
    Public Property TAnumber() As String
        Get
            TAnumber = _TAnumber
        End Get
        Set(ByVal value As String)
            If _TAnumber <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAnumber = value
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


#Region "Shared function Create(int UnqID) as TravelAgentAccount"

    ''' <summary>
    ''' loads the TravelAgentAccount for given id
    ''' </summary>
    ''' <param name="UnqID">Unique id</param>
    ''' <returns>Travel Agent Account object</returns>
    ''' <remarks></remarks>
    Public Shared Function Create(ByVal UnqID As Integer) As TravelAgentAccount
        Dim dtE As Data.DataTable = Nothing
        'populate values

        Try
            ' A failed retrieve is reported and rethrown, so the caller never gets a new Added
            ' record for an id that may exist.
            dtE = DAC.ExecuteDataTable(My.Resources.SP_TravelAgentAccountRetrieveByID, _
                            DAC.Parameter(CN_UnqID, UnqID))
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TravelAgentAccount_Create error: " & My.Resources.SP_TravelAgentAccountRetrieveByID)
            Throw


        End Try

        Dim net As New TravelAgentAccount()

        'populate values
        If dtE IsNot Nothing AndAlso dtE.Rows.Count > 0 Then
            With dtE.Rows(0)
                ' UnqID must be non-null, because CInt of DBNull throws outside the Try. Null text
                ' columns load as empty strings.
                net.UnqID = CInt(.Item(CN_UnqID))
                net.AccountNumber = .Item(CN_AccountNumber).ToString
                net.TAnumber = .Item(CN_TAnumber).ToString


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


            dtE = DAC.ExecuteDataTable(My.Resources.SP_TravelAgentAccountSave, _
                                    DAC.Parameter(CN_UnqID, UnqID), _
                                    DAC.Parameter(CN_AccountNumber, AccountNumber), _
                                    DAC.Parameter(CN_TAnumber, TAnumber), _
                                    DAC.Parameter(CN_RowState, EntityState.ToString))
            'case if id was added
            If Me.EntityState = GMBObase.EntityStateEnum.Added Then
                ' Read before the reset below, while the state is still Added. An empty result
                ' throws here, and Save returns False.
                Me.UnqID = dtE.Rows(0).Item(CN_UnqID)

            End If
            Me.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Me.Exist = True


            result = True
        Catch ex As System.Data.SqlClient.SqlException
            'SQL errors, such as inserting the same record a second time, are reported and return False
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TravelAgentAccount_Save error: " & My.Resources.SP_TravelAgentAccountSave)
            result = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TravelAgentAccount_Create error: " & My.Resources.SP_TravelAgentAccountSave)
            result = False

        End Try


        ' A SqlException is reported and returns False, with EntityState and Exist unchanged.
        Return result

    End Function

#End Region

#End Region



End Class
