''' <summary>
''' Checks the current hotel database's schema version through RalveRel.SchemaCheck.
''' </summary>
Public Class _SchemaCheck
    Public Function CheckSchema() As Boolean
        Dim chk As New RalveRel.SchemaCheck()
        Return chk.CheckSchemaVersion()
    End Function
    ''' <summary>
    ''' Loads the current hotel database's standard settings into GMGlobal.GMset.
    ''' </summary>
    Public Sub LoadDefaults()
        GMGlobal.Instance.GMset = GMsettings.Create
        GMGlobal.Instance.GMset.GetStandardSettings()
    End Sub
End Class

''' <summary>
''' The hotel database's stored-procedure check runs inside the constructor, so SPErrors and
''' SPdone already hold the results when New returns.
''' </summary>
Public Class _VerCheck
    Private _SPerrors As String = String.Empty
    Public Property SPErrors As String
        Get
            Return _SPerrors
        End Get
        Private Set(ByVal value As String)
            _SPerrors = value
        End Set
    End Property
    Private _SPdone As String = String.Empty
    Public Property SPdone As String
        Get
            Return _SPdone
        End Get
        Set(ByVal value As String)
            _SPdone = value
        End Set
    End Property

    Public Sub New()
        Dim SPvercheck As New RalveRel.SPverCheck
        SPvercheck.CheckStoredProcs()
        SPErrors = SPvercheck.Errors.ToString
        SPdone = SPvercheck.ProcsDone.ToString
    End Sub
End Class

''' <summary>
''' The same for the master database (GM2master), through RalveRel.SPverCheckG2M.
''' </summary>
Public Class _VerCheckGM2
    Private _SPerrors As String = String.Empty
    Public Property SPErrors As String
        Get
            Return _SPerrors
        End Get
        Private Set(ByVal value As String)
            _SPerrors = value
        End Set
    End Property
    Private _SPdone As String = String.Empty
    Public Property SPdone As String
        Get
            Return _SPdone
        End Get
        Set(ByVal value As String)
            _SPdone = value
        End Set
    End Property

    Public Sub New()
        Dim SPvercheck As New RalveRel.SPverCheckG2M
        SPvercheck.CheckStoredProcs()
        SPErrors = SPvercheck.Errors.ToString
        SPdone = SPvercheck.ProcsDone.ToString
    End Sub
End Class
