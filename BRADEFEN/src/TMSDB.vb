Imports GMIIdac
Imports RalveRel
''' <summary>
''' Settings of one database for one TMS, held in a MstOptions row with ProcessName 'TMSdb'. AuxL1
''' is the TMS id and AuxL2 the database id.
''' </summary>
Public Class TMSdb
    Inherits GMBObase

    ' Variables 

    Public _options As MstOptions

    ' Properties

    Public Property DBname() As String
        ' DB name
        Get
            Return _options.AuxS1
        End Get
        Set(ByVal Value As String)
            _options.AuxS1 = Value
        End Set
    End Property

    Public Property ConnString() As String
        ' DB connection string
        Get
            Return _options.AuxS2
        End Get
        Set(ByVal Value As String)
            _options.AuxS2 = Value
        End Set
    End Property


    Public Property isActive() As Boolean
        ' Flag true if TMS process is to be run for this db
        Get
            isActive = False
            ' Only 1 counts as active; any other stored value reads as False.
            If _options.AuxL3 = 1 Then
                isActive = True
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim sSQL As String
            Dim intValue As Integer = 0
            If Value Then
                intValue = 1
            End If
            Dim TMSidA As String = String.Empty
            Dim PropName As String
            PropName = "isActive"
            ' Make sure that the same DB is not used by any other TMS
            ValidationInstance.ValidationClear(PropName)
            If intValue = 1 Then
                Dim dtRT As DataTable = Nothing
                ' Looks for another TMS (different AuxL1) that already has this database name
                ' active. Single quotes in the name are doubled.
                sSQL = "Select top 1 AuxL1 from mstoptions where ProcessName='TMSdb' and AuxL3=1 and AuxS1='" & Replace(DBname, "'", "''") & "' and AuxL1<>" & Me.TMSid
                Try
                    ' If the query fails, TMSidA stays empty and no conflict is reported.
                    TMSidA = DAC.ExecuteScaler(, sSQL)
                Catch ex As Exception
                End Try
                If TMSidA <> String.Empty Then
                    ValidationInstance.ValidationAddError(PropName, "This Database is already assigned to TMSid=" & TMSidA)
                End If
            End If
            ' The flag is stored even when the check above recorded an error.
            If intValue <> _options.AuxL3 Then
                _options.AuxL3 = intValue
            End If
        End Set
    End Property


    Public Property CompName() As String
        ' name of program to be used to process data for this db, run on TMS server
        Get
            Return _options.AuxS3
        End Get
        Set(ByVal Value As String)
            If Value <> _options.AuxS3 Then
                _options.AuxS3 = Value
            End If
        End Set
    End Property

    Public ReadOnly Property TMSid() As Integer
        Get
            Return _options.AuxL1
        End Get
    End Property


    ' Constructors

    Private Sub New()
        MyBase.new()
    End Sub


    ' Methods 

    '  Factory method for creating a new TMSdb.

    Public Shared Function Create(ByVal TMSid As Integer, ByVal DBid As Integer) As TMSdb
        Dim TM As New TMSdb

        TM._options = MstOptions.Create("TMSdb", TMSid, DBid)
        Return TM
    End Function

    ' Update database with this TMSdb object
    Public Function Save() As Boolean
        Save = False
        Try
            _options.Save()
            Save = True
        Catch ex As Exception
            Save = False
        End Try

    End Function

End Class

Public Class TMSdbList
    Inherits System.ComponentModel.BindingList(Of TMSdb)

    ' Properties

    Private _maxDBid As Integer = 0
    Public Property maxDBid() As Integer
        Get
            Return _maxDBid
        End Get
        Set(ByVal Value As Integer)
            ' Lower values are ignored, so after Create this holds the highest database id read.
            If Value > _maxDBid Then
                _maxDBid = Value
            End If
        End Set
    End Property

    Private Sub New()
        MyBase.new()

    End Sub


    ' Methods 

    Public Shared Function Create(ByVal TMSid As Integer) As TMSdbList
        ' Returns a list of TMSdb objects connected to this one TMS
        Dim TL As New TMSdbList()
        Dim dtRT As DataTable = Nothing
        Dim sSQL As String
        ' One TMSdb is made for each distinct database id linked to this TMS.
        sSQL = "Select Distinct(AuxL2) from mstoptions where ProcessName='TMSdb' and AuxL1=" & TMSid
        ' A failed query or a bad row gives an empty or partial list instead of an exception.
        Try
            dtRT = DAC.ExecuteQuery(, sSQL)
        Catch ex As Exception
        End Try
        Try
            If Not dtRT Is Nothing Then
                If dtRT.Rows.Count > 0 Then
                    For Each dr As DataRow In dtRT.Rows
                        TL.Add(TMSdb.Create(TMSid, dr(0)))
                        TL.maxDBid = dr(0)
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
        Return TL
    End Function


    ' Update database with this list : basically for each item in the list , call Item.Save()
    Public Function Save() As Boolean
        Save = False
        Try
            Dim TM As TMSdb
            Dim AllSaved As Boolean = True
            For Each TM In Me
                ' Item results are checked. TMSdb.Save catches its own errors, so this returns
                ' False if any item failed to save.
                If Not TM.Save() Then
                    AllSaved = False
                End If
            Next
            Save = AllSaved
        Catch ex As Exception
            Save = False
        End Try
    End Function


End Class
