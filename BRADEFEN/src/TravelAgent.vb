' Loads and saves a single travel agent record through stored procedures named in the application
' resources, and keeps a change state inherited from GMBObase in step with edits. Callers get
' instances only from the shared Create. It fetches a row by id and fills the properties, or
' returns a new record marked Added with only the id set when no row comes back. Each property
' setter marks the object Modified when its value really changes, so Create and Save both finish
' by setting the state explicitly. Save sends every field plus the state name, reads a generated
' id back for Added records, and reports failures by returning False.
Imports GMIIdac

Public Class TravelAgent
    Inherits GMBObase
#Region "Interface"


#Region "Constants"

    ''' <summary>
    ''' Each name is used both as a result column read in Create and as a parameter name passed in
    ''' Save, so renaming one changes both sides of the exchange with the stored procedures.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_Country As String = "Country"
    Private Const CN_Manager As String = "Manager"
    Private Const CN_TAadd1 As String = "TAadd1"
    Private Const CN_TAadd2 As String = "TAadd2"
    Private Const CN_TAadd3 As String = "TAadd3"
    Private Const CN_TAadd4 As String = "TAadd4"
    Private Const CN_TAcontact As String = "TAcontact"
    Private Const CN_TAemail As String = "TAemail"
    Private Const CN_TAfax As String = "TAfax"
    Private Const CN_TAgroupUnqid As String = "TAgroupUnqid"
    Private Const CN_TAinactive As String = "TAinactive"
    Private Const CN_TAname As String = "TAname"
    Private Const CN_TAnumber As String = "TAnumber"
    Private Const CN_TAtel As String = "TAtel"
    Private Const CN_VATno As String = "VATno"

#End Region

#Region "Variables"

    ''' <summary>
    ''' A record that Create returns for an unknown id keeps these defaults, empty strings and zero,
    ''' for every field except UnqID.
    ''' </summary>
    Private _UnqID As Integer = 0
    Private _Country As String = String.Empty
    Private _Manager As String = String.Empty
    Private _TAadd1 As String = String.Empty
    Private _TAadd2 As String = String.Empty
    Private _TAadd3 As String = String.Empty
    Private _TAadd4 As String = String.Empty
    Private _TAcontact As String = String.Empty
    Private _TAemail As String = String.Empty
    Private _TAfax As String = String.Empty
    Private _TAgroupUnqid As Integer = 0
    Private _TAinactive As String = String.Empty
    Private _TAname As String = String.Empty
    Private _TAnumber As String = String.Empty
    Private _TAtel As String = String.Empty
    Private _VATno As String = String.Empty


#End Region

    ''' <summary>
    ''' Private, so callers must go through Create, which is what sets Exist and the initial entity
    ''' state.
    ''' </summary>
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
            ' Assigning the value already held does nothing and leaves the state alone; only a
            ' real change calls DataStateChanged with Modified, and it does so before the field is
            ' updated.
            If _UnqID <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UnqID = value
            End If
        End Set
    End Property

#End Region

#Region "Property Country as String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Country() As String
        Get
            Country = _Country
        End Get
        Set(ByVal value As String)
            ' Visual Basic string inequality treats Nothing and an empty string as equal, so
            ' assigning Nothing to an empty field changes neither the field nor the state; the
            ' same holds for every string property here.
            If _Country <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Country = value
            End If
        End Set
    End Property

#End Region

#Region "Property Manager as String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Manager() As String
        Get
            Manager = _Manager
        End Get
        Set(ByVal value As String)
            If _Manager <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Manager = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAadd1 as String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TAadd1() As String
        Get
            TAadd1 = _TAadd1
        End Get
        Set(ByVal value As String)
            If _TAadd1 <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAadd1 = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAadd2 as String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TAadd2() As String
        Get
            TAadd2 = _TAadd2
        End Get
        Set(ByVal value As String)
            If _TAadd2 <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAadd2 = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAadd3 as String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TAadd3() As String
        Get
            TAadd3 = _TAadd3
        End Get
        Set(ByVal value As String)
            If _TAadd3 <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAadd3 = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAadd4 as String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TAadd4() As String
        Get
            TAadd4 = _TAadd4
        End Get
        Set(ByVal value As String)
            If _TAadd4 <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAadd4 = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAcontact"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TAcontact() As String
        Get
            TAcontact = _TAcontact
        End Get
        Set(ByVal value As String)
            If _TAcontact <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAcontact = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAemail as string"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TAemail() As String
        Get
            TAemail = _TAemail
        End Get
        Set(ByVal value As String)
            If _TAemail <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAemail = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAfax As String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TAfax() As String
        Get
            TAfax = _TAfax
        End Get
        Set(ByVal value As String)
            If _TAfax <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAfax = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAgroupUnqid As Integer"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TAgroupUnqid() As Integer
        Get
            TAgroupUnqid = _TAgroupUnqid
        End Get
        Set(ByVal value As Integer)
            If _TAgroupUnqid <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAgroupUnqid = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAinactive as String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TAinactive() As String
        Get
            TAinactive = _TAinactive
        End Get
        Set(ByVal value As String)
            If _TAinactive <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAinactive = value
            End If
        End Set
    End Property

#End Region

#Region "Property bTAinactive as bool"

    ''' <summary>
    '''  sets or returns 
    ''' </summary>
    ''' <value>set as boolean value</value>
    ''' <returns>as boolean value</returns>
    ''' <remarks></remarks>
    Public Property bTAinactive() As Boolean
        Get
            ' Only the exact text "Y" reads as True; "N", an empty string or any other text reads
            ' as False.
            Dim result As Boolean = False
            If _TAinactive = "Y" Then result = True
            Return result
        End Get
        Set(ByVal value As Boolean)
            ' Writes through the TAinactive setter so change tracking still applies. For example,
            ' setting False on a record whose TAinactive is empty stores "N" and marks it
            ' Modified, even though the getter already returned False.
            Dim str As String = "N"
            If value = True Then str = "Y"
            TAinactive = str
        End Set
    End Property

#End Region

#Region "Property TAname as String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TAname() As String
        Get
            TAname = _TAname
        End Get
        Set(ByVal value As String)
            If _TAname <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAname = value
            End If
        End Set
    End Property

#End Region

#Region "Property TAnumber as String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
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

#Region "Property TAtel As String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TAtel() As String
        Get
            TAtel = _TAtel
        End Get
        Set(ByVal value As String)
            If _TAtel <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TAtel = value
            End If
        End Set
    End Property
#End Region

#Region "Property VATno as String"

    ''' <summary>
    ''' sets or return
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VATno() As String
        Get
            VATno = _VATno
        End Get
        Set(ByVal value As String)
            If _VATno <> value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _VATno = value
            End If
        End Set
    End Property

#End Region

#Region "Property Exist as boolean"

    ''' <summary>
    ''' Set to True only by Create when a row was found and by Save after it succeeds; it stays
    ''' False for a record that has never been stored.
    ''' </summary>
    Private _Exist As Boolean = False
    ''' <summary>
    ''' Keeps this flag out of designer property grids, since it is state and not editable data.
    ''' </summary>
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


#Region "Shared function Create(int UnqID) as TravelAgent"

    ''' <summary>
    ''' loads the TravelAgent for given id
    ''' </summary>
    ''' <param name="UnqID">Unique id</param>
    ''' <returns>Travel Agent object</returns>
    ''' <remarks></remarks>
    Public Shared Function Create(ByVal UnqID As Integer) As TravelAgent
        ' Starts as Nothing so that the IsNot Nothing check below also covers a call that hands
        ' back no table.
        Dim dtE As Data.DataTable = Nothing
        'populate values

        Try
            ' If this call throws, the error is reported and rethrown, so a failed load is never
            ' mistaken for an id that was not found.
            dtE = DAC.ExecuteDataTable(My.Resources.SP_TravelAgentRetrieveByID, _
                            DAC.Parameter(CN_UnqID, UnqID))
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TravelAgent_Create error: " & My.Resources.SP_TravelAgentRetrieveByID)
            Throw

        End Try

        ' Built only after the query returned, because a failed query leaves the Catch by
        ' rethrowing.
        Dim net As New TravelAgent()

        'populate values
        If dtE IsNot Nothing AndAlso dtE.Rows.Count > 0 Then
            ' Only the first row is used, and any further rows are ignored. Each assignment goes
            ' through its property setter, which marks the object Modified whenever the column
            ' differs from the field's default.
            With dtE.Rows(0)
                ' CInt throws on a DBNull column. Because this is outside the Try, that exception
                ' reaches the caller without going through ErrorHandler. String columns instead
                ' become empty strings through ToString.
                net.UnqID = CInt(.Item(CN_UnqID))
                net.Country = .Item(CN_Country).ToString
                net.Manager = .Item(CN_Manager).ToString
                net.TAadd1 = .Item(CN_TAadd1).ToString
                net.TAadd2 = .Item(CN_TAadd2).ToString
                net.TAadd3 = .Item(CN_TAadd3).ToString
                net.TAadd4 = .Item(CN_TAadd4).ToString
                net.TAcontact = .Item(CN_TAcontact).ToString
                net.TAemail = .Item(CN_TAemail).ToString
                net.TAfax = .Item(CN_TAfax).ToString
                ' The same DBNull rule as UnqID applies: an empty group column makes CInt throw
                ' rather than yield 0.
                net.TAgroupUnqid = CInt(.Item(CN_TAgroupUnqid))
                net.TAinactive = .Item(CN_TAinactive).ToString
                net.TAname = .Item(CN_TAname).ToString
                net.TAnumber = .Item(CN_TAnumber).ToString
                net.TAtel = .Item(CN_TAtel).ToString
                net.VATno = .Item(CN_VATno).ToString

                ' Must follow the setters, because it overrides the Modified state they set, so a
                ' freshly loaded record counts as Unchanged.
                net.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)


            End With


            ' Records that the data came from the database, separately from the entity state.
            net.Exist = True
        Else
            ' Goes through the setter, which marks the object Modified for any id other than 0, so
            ' the Added call below has to come after it to be the last state set.
            net.UnqID = UnqID
            net.Exist = False
            ' Marks the record for insertion; Save relies on this state to read back a generated
            ' UnqID.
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
        ' Only read afterwards for an Added record.
        Dim dtE As Data.DataTable

        Try


            ' The state is sent as its enum member name, for example "Added" or "Modified",
            ' alongside every field, so all edits made since Create go in one call; a record still
            ' Unchanged is sent as well.
            dtE = DAC.ExecuteDataTable(My.Resources.SP_TravelAgentSave, _
                                    DAC.Parameter(CN_UnqID, UnqID), _
                                    DAC.Parameter(CN_Country, Country), _
                                    DAC.Parameter(CN_Manager, Manager), _
                                    DAC.Parameter(CN_TAadd1, TAadd1), _
                                    DAC.Parameter(CN_TAadd2, TAadd2), _
                                    DAC.Parameter(CN_TAadd3, TAadd3), _
                                    DAC.Parameter(CN_TAadd4, TAadd4), _
                                    DAC.Parameter(CN_TAcontact, TAcontact), _
                                    DAC.Parameter(CN_TAemail, TAemail), _
                                    DAC.Parameter(CN_TAfax, TAfax), _
                                    DAC.Parameter(CN_TAgroupUnqid, TAgroupUnqid), _
                                    DAC.Parameter(CN_TAinactive, TAinactive), _
                                    DAC.Parameter(CN_TAname, TAname), _
                                    DAC.Parameter(CN_TAnumber, TAnumber), _
                                    DAC.Parameter(CN_TAtel, TAtel), _
                                    DAC.Parameter(CN_VATno, VATno), _
                                    DAC.Parameter(CN_RowState, EntityState.ToString))
            'case if id was added
            If Me.EntityState = GMBObase.EntityStateEnum.Added Then
                ' For an Added record the id comes from the first row of the result. This happens
                ' before the reset below because the check reads EntityState, and the reset then
                ' clears the Modified call made by the setter. An empty or missing result throws
                ' here and falls to the general Catch, leaving the state Added.
                Me.UnqID = dtE.Rows(0).Item(CN_UnqID)

            End If
            ' Reached only when the call, and for Added records the id read, both succeeded.
            Me.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            ' After any successful save Exist is True, whether the record was just inserted or
            ' already present.
            Me.Exist = True


            result = True
        Catch ex As System.Data.SqlClient.SqlException
            'SQL errors, such as inserting the same record a second time, are reported and return False
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TravelAgent_Save error: " & My.Resources.SP_TravelAgentSave)
            result = False
        Catch ex As Exception
            ' Any other failure is reported and returns False. The entity
            ' state and Exist stay as they were before the call.
            ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "TravelAgent_Create error: " & My.Resources.SP_TravelAgentSave)
            result = False

        End Try


        ' A SqlException is reported and returns False, and it leaves EntityState and Exist
        ' untouched.
        Return result

    End Function

#End Region

#End Region



End Class
