''' <summary>
''' Presents one POS database entry stored as a MstOptions record under the process name POSdb. It
''' maps the entry's name, connection string, company name and active flag onto the record's generic
''' auxiliary fields. Create loads the record for a given id, and Save writes it back, reporting
''' failure only as False.
''' </summary>
Public Class POSdb
    Inherits GMBObase

    Public _options As MstOptions


 
#Region " Construct "

    Private Sub New()

    End Sub

#End Region

#Region " Properties "

    Public Property DBname() As String
        Get
            Return _options.AuxS1
        End Get
        Set(ByVal value As String)
            _options.AuxS1 = value
        End Set
    End Property

    Public Property ConnString() As String
        Get
            Return _options.AuxS2
        End Get
        Set(ByVal value As String)
            _options.AuxS2 = value
        End Set
    End Property

    ''' <summary>
    ''' Active is stored as AuxL2 = 1; any other stored value reads as False, and setting False
    ''' writes 0.
    ''' </summary>
    Public Property isActive() As Boolean
        Get
            Dim bIsActive As Boolean = False
            If _options.AuxL2 = 1 Then
                bIsActive = True
            End If
            Return bIsActive
        End Get
        Set(ByVal value As Boolean)
            Dim iAL2val As Integer = 0
            If value = True Then
                iAL2val = 1
            End If
            If iAL2val <> _options.AuxL2 Then
                _options.AuxL2 = iAL2val
            End If
        End Set
    End Property

    Public Property CompName() As String
        Get
            Return _options.AuxS3
        End Get
        Set(ByVal value As String)
            If value <> _options.AuxS3 Then
                _options.AuxS3 = value
            End If
        End Set
    End Property


#End Region

#Region " Methods "

    Public Shared Function Create(ByVal DBid As Integer) As POSdb

        Dim _item As POSdb = New POSdb
        ' Every property goes through _options, which this line sets before the instance is
        ' returned.
        _item._options = MstOptions.Create("POSdb", DBid)

        Return _item

    End Function

    Public Function Save() As Boolean

        Save = False
        ' Any exception from MstOptions.Save is swallowed without being reported, leaving False as
        ' the only sign of failure.
        Try

            _options.Save()

            Return True


        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region


End Class
