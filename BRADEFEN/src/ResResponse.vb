''' <summary>
''' Holds the response for one reservation number, stored in eResNo, together with a bindable list
''' of ID entries. Each entry pairs a reservation number kept as GMresNo with an integer Indexno.
''' All three classes have private constructors, so instances come only from their shared Create
''' methods. The outer Create stores the given number and attaches a new, empty ResIDsLst, and
''' ResIDs.Create sets both of its fields at once. Nothing here adds entries to the list; they go
''' into ResLst through its BindingList methods.
''' </summary>
Public Class ResResponse

#Region " Properties "

    Private _eResNo As String
    Public Property eResNo() As String
        Get
            Return _eResNo
        End Get
        Set(ByVal value As String)
            _eResNo = value
        End Set
    End Property



    Private _ResLst As ResResponse.ResIDsLst
    Public Property ResLst() As ResIDsLst
        Get
            Return _ResLst
        End Get
        Set(ByVal value As ResIDsLst)
            _ResLst = value
        End Set
    End Property


#End Region

#Region " Constructor "
    Private Sub New()
        _eResNo = String.Empty
        _ResLst = Nothing
    End Sub

    Public Shared Function Create(ByVal eResNumber As String) As ResResponse
        Dim lst As New ResResponse
        lst.eResNo = eResNumber
        lst.ResLst = ResResponse.ResIDsLst.Create

        Return lst

    End Function
#End Region

#Region "Required Classes"
    Public Class ResIDs

#Region " Properties "

        Private _GMResNo As String
        Public Property GMresNo() As String
            Get
                Return _GMResNo
            End Get
            Set(ByVal value As String)
                _GMResNo = value
            End Set
        End Property


        Private _IndexNo As Integer
        Public Property Indexno() As Integer
            Get
                Return _IndexNo
            End Get
            Set(ByVal value As Integer)
                _IndexNo = value
            End Set
        End Property


#End Region

#Region " Constructor "

        Private Sub New()
            _GMResNo = String.Empty
            _IndexNo = 0
        End Sub

        Public Shared Function Create(ByVal gmResNo As String, ByVal idxNo As Integer) As ResIDs
            Dim lst As New ResIDs
            lst.GMresNo = gmResNo
            lst.Indexno = idxNo

            Return lst

        End Function
#End Region

    End Class

    Public Class ResIDsLst
        Inherits System.ComponentModel.BindingList(Of ResIDs)

#Region " Constructor "

        Private Sub New()

        End Sub

        Public Shared Function Create() As ResIDsLst
            Dim lst As New ResIDsLst

            Return lst

        End Function
#End Region

    End Class


#End Region

End Class
