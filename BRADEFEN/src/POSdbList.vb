''' <summary>
''' Builds a bindable list with one POSdb per distinct AuxL1 id found in the POSdb option records,
''' tracks the highest id it loaded, and saves the whole list item by item.
''' </summary>
Public Class POSdbList
        Inherits System.ComponentModel.BindingList(Of POSdb)

#Region "Construct"
        Private Sub New()
            'Constructor
        End Sub
#End Region

#Region "Properties"
        Private _maxDBid As Integer = 0
        ''' <summary>
        ''' The setter only ever raises the value, so assigning ids 3, 7 and 5 in turn leaves 7.
        ''' </summary>
        Public Property maxDBid() As Integer
            Get
                Return _maxDBid
            End Get
            Set(ByVal Value As Integer)
                If Value > _maxDBid Then
                    _maxDBid = Value
                End If
            End Set
        End Property
#End Region

    Public Shared Function Create() As POSdbList
        Dim items As POSdbList = New POSdbList()
        Dim query As String
        Dim dt As DataTable

        query = "Select Distinct(AuxL1) from mstoptions where ProcessName='POSdb'"

        ' The query call is outside the loop's Try, so a failure here raises to the caller and no
        ' list is returned.
        dt = GMIIdac.DAC.ExecuteQuery(GMIIdac.DAC.Dbtype.GMIIA, query)

        ' A row that fails is reported and skipped, and the rows after it are still loaded.
        For Each row As DataRow In dt.Rows
            Try
                items.Add(POSdb.Create(CInt(row(0))))

                items.maxDBid = CInt(row(0))
            Catch ex As Exception
                GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                    "POSdbList_Create error: " & query)
            End Try
        Next
        Return items
    End Function


    ''' <summary>
    ''' Every item's Save is attempted even after one fails. The result is True only if all of them
    ''' returned True, and an empty list yields True.
    ''' </summary>
    Public Function Save() As Boolean
        Save = False
        Dim allSaved As Boolean = True
        Try
            For Each _item As POSdb In Me
                If Not _item.Save() Then allSaved = False
            Next
            Return allSaved
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
