Imports System.ComponentModel
Imports RalveRel.Validation
Imports GMIIdac
Imports GMIIdac.ColumnUpdate

''' <summary>
''' Base for business objects: keeps one entity state used for saving, and exposes validation
''' through IDataErrorInfo.
''' </summary>
Public Class GMBObase
    Implements IDataErrorInfo

#Region " Constructors "
    Public Enum EntityStateEnum
        Unchanged = 0
        Added = 1
        Deleted = 2
        Modified = 3
    End Enum

#End Region
#Region " Protected Internal Members "

    ' stored process field names
    Protected Const CN_LastUpdateUser As String = "LastUpdateUser"
    Protected Const CN_RowState As String = "RowState"
    ' AutoKey: the Windows Run key the Autorun settings write under. DefaultDate: the "no date"
    ' value (31 Dec 2099 00:00:01), as the procedures and the interfaces read it.
    Protected AutoKey As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"
    Protected Shared ReadOnly DefaultDate As Date = New Date(2099, 12, 31, 0, 0, 1)

#End Region
#Region " State Indicators "

    Private _EntityState As EntityStateEnum
    Protected Property EntityState() As EntityStateEnum
        Get
            Return _EntityState
        End Get
        Private Set(ByVal Value As EntityStateEnum)
            _EntityState = Value
        End Set
    End Property

#End Region
#Region " Valid Values and Dirty Tracking "

    <Browsable(False)> _
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return EntityState <> EntityStateEnum.Unchanged
        End Get
    End Property
    Private _ValidationInstance As New Validation
    Protected Property ValidationInstance() As Validation
        Get
            Return _ValidationInstance
        End Get
        Private Set(ByVal Value As Validation)
            _ValidationInstance = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property IsValid() As Boolean
        Get
            Return ValidationInstance.Count() = 0
        End Get
    End Property

#End Region
    Public ReadOnly Property [Error]() As String Implements System.ComponentModel.IDataErrorInfo.Error
        Get
            Return ValidationInstance.ToString
        End Get
    End Property
    Public ReadOnly Property Item(ByVal propertyName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
        Get
            Return ValidationInstance(propertyName)
        End Get
    End Property

#Region " Data Changes "

    Private _UpdateInstance As New ColumnUpdate

    Protected Property UpdateInstance() As ColumnUpdate
        Get
            Return _UpdateInstance
        End Get
        Private Set(ByVal Value As ColumnUpdate)
            _UpdateInstance = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property DataChanges() As Boolean
        Get

            Return UpdateInstance.Count = 0
        End Get
    End Property
    Private _CurrentUserName As String
    Public Property CurrentUserName() As String
        Get
            Return _CurrentUserName
        End Get
        Set(ByVal value As String)
            _CurrentUserName = value
        End Set
    End Property

    ''' <summary>
    ''' State rules: Added and Deleted always replace the current state, Unchanged always resets it,
    ''' and Modified is taken only from Unchanged. So Added then Modified stays Added, and Deleted
    ''' then Modified stays Deleted, which keeps Save sending the intended RowState.
    ''' </summary>
    Protected Sub DataStateChanged(ByVal dataState As EntityStateEnum)
        If dataState = EntityStateEnum.Deleted Or dataState = EntityStateEnum.Added Then
            EntityState = dataState
        Else
            If EntityState = EntityStateEnum.Unchanged OrElse
                 dataState = EntityStateEnum.Unchanged Then
                EntityState = dataState
            End If
        End If

    End Sub
    ''' <summary>
    ''' The same, for callers that also name the changed column (in either order).
    ''' </summary>
    Protected Sub DataStateChanged(ByVal dataState As EntityStateEnum, ByVal columnName As String)
        DataStateChanged(dataState)
    End Sub
    Protected Sub DataStateChanged(ByVal columnName As String, ByVal dataState As EntityStateEnum)
        DataStateChanged(dataState)
    End Sub

#End Region
    ''' <summary>
    ''' Writes the pending column changes as TransactionLog rows, each carrying the business date
    ''' read once from the BusDate option. Nothing is written when no columns changed.
    ''' </summary>
    Protected Friend Sub WriteLog(ByVal ResNo As String, ByVal GuestNo As Int16, ByVal LogType As String, ByVal TransID As Integer, Optional ByVal Dept As String = "", Optional ByVal AccNo As String = "")
        If UpdateInstance.Count = 0 Then Exit Sub
        Dim rec As Options = Options.Create("BusDate")
        Dim tmp As String = String.Empty
        Dim plog As TransactionLog = Nothing
        Dim bLong As Boolean = True

        ' "CREATE" in any letter case uses the short form of the change text; every other type
        ' uses the long form.
        If LogType.ToUpper = "CREATE" Then bLong = False
        If bLong Then
            tmp = UpdateInstance.ToLongString
        Else
            tmp = UpdateInstance.ToString
        End If
        Dim tmps As String = String.Empty
        Dim tmp2 As String
        For Each tmp2 In Split(tmp, "~")
            ' Pieces split on "~" are packed into chunks, each followed by ", ", and a chunk is
            ' saved before a piece that would push it past 100 characters. Example: with 95
            ' characters held, a 10-character piece flushes the 95 and starts a new chunk. The
            ' test leaves out the ", ", so a chunk can reach 102 characters, and a single piece
            ' over 100 is kept whole.
            If tmps.Length + tmp2.Length > 100 Then
                plog = Nothing
                plog = TransactionLog.Create(0)
                plog.ResNumber = ResNo
                plog.GuestNo = GuestNo
                plog.Dept = Dept
                plog.Type = LogType
                plog.TransID = TransID
                plog.AccountNumber = AccNo
                plog.User = CurrentUserName
                plog.LogText = tmps
                plog.BusDate = rec.AuxDate1
                plog.Save()
                tmps = String.Empty
            End If
            tmps = tmps & tmp2 & ", "
        Next tmp2
        ' Only the last chunk is cut, to its first 253 characters, when it is longer than 254.
        If tmps.Length > 254 Then tmps = tmps.Substring(0, 253)
        If tmps.Length > 0 Then
            plog = Nothing
            plog = TransactionLog.Create(0)
            plog.ResNumber = ResNo
            plog.GuestNo = GuestNo
            plog.Dept = Dept
            plog.Type = LogType
            plog.TransID = TransID
            plog.AccountNumber = AccNo
            plog.User = CurrentUserName
            plog.BusDate = rec.AuxDate1
            plog.LogText = tmps
            plog.Save()
            tmps = String.Empty
        End If
    End Sub
    ''' <summary>
    ''' Tabs become spaces, single quotes become backquotes, line breaks are removed and runs of
    ''' spaces shrink. Each pass halves a run, so ten passes collapse runs of up to 1024 spaces; 8
    ''' spaces go to 4, 2, then 1. An inLen of 0 or less means no limit, and the limit counts
    ''' cleaned characters.
    ''' </summary>
    Protected Function CleanStr(ByVal inStr As String, Optional ByVal inLen As Integer = 0) As String
        Dim i As Integer
        ' Replace tabs with spaces
        CleanStr = Replace(inStr, vbTab, " ")
        ' Replace single quote with single backquote 
        CleanStr = Replace(CleanStr, "'", "`")
        CleanStr = Replace(CleanStr, Chr(10), "")
        CleanStr = Replace(CleanStr, Chr(13), "")

        ' Remove multiple spaces in the string, 
        For i = 1 To 10 ' try 10 times
            ' Remove two consecutive spaces 
            CleanStr = Replace(CleanStr, "  ", " ")
        Next i
        ' Nothing here gives an empty string.
        If Not CleanStr Is Nothing Then
            If inLen > 0 Then
                If CleanStr.Length > inLen Then
                    CleanStr = CleanStr.Substring(0, inLen)
                End If
            End If
        Else
            CleanStr = ""
        End If
    End Function
    ''' <summary>
    ''' Same as CleanStr, but carriage returns and line feeds are kept.
    ''' </summary>
    Protected Function CleanerStr(ByVal inStr As String, Optional ByVal inLen As Integer = 0) As String
        Dim i As Integer
        ' Replace tabs with spaces
        CleanerStr = Replace(inStr, vbTab, " ")
        ' Replace single quote with single backquote 
        CleanerStr = Replace(CleanerStr, "'", "`")

        ' Remove multiple spaces in the string, 
        For i = 1 To 10 ' try 10 times
            ' Remove two consecutive spaces 
            CleanerStr = Replace(CleanerStr, "  ", " ")
        Next i
        If Not CleanerStr Is Nothing Then
            If inLen > 0 Then
                If CleanerStr.Length > inLen Then
                    CleanerStr = CleanerStr.Substring(0, inLen)
                End If
            End If
        Else
            CleanerStr = ""
        End If
    End Function

End Class
