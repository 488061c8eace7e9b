' Holds numbered error messages: ErrorMessage pairs an error number with its text, and ErrorLst is
' a bindable list of them. Both types are built only through their Shared Create functions,
' because their constructors are private.
Option Strict On
Option Explicit On
Imports System.ComponentModel


''' <summary>
''' Inherits BindingList, so adding or removing messages raises list-change notifications for
''' anything bound to the list.
''' </summary>
Public Class ErrorLst
    Inherits BindingList(Of ErrorMessage)
#Region " Constructors "
    Private Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " Constructor, open, save "
    Public Shared Function Create() As ErrorLst
        Dim newItem As New ErrorLst()
        Return newItem
    End Function


#End Region

End Class

Public Class ErrorMessage

#Region " Constructors "

    Private Sub New()
    End Sub

#End Region

#Region " Declarations "
    Private _ErrNo As Integer = 0
    Private _ErrMsg As String = String.Empty
#End Region

#Region " Properties "
    Public Property ErrNo() As Integer
        Get
            Return Me._ErrNo
        End Get
        Set(ByVal value As Integer)

            Me._ErrNo = value
        End Set
    End Property

    Public Property ErrMsg() As String
        Get
            Return Me._ErrMsg
        End Get
        Set(ByVal value As String)
            Me._ErrMsg = value
        End Set
    End Property
#End Region

#Region " Constructor Open "

    ''' <summary>
    ''' Sets the number first, then takes the text from the CodeName of the OTAcode created for
    ''' group "ERR". The number is passed as its string, so 42 is passed as "42".
    ''' </summary>
    Public Shared Function Create(ByVal inErrNo As Integer) As ErrorMessage
        Dim newItem As New ErrorMessage()
        newItem.ErrNo = inErrNo
        Dim ota As OTAcode = OTAcode.Create("ERR", inErrNo.ToString)
        newItem.ErrMsg = ota.CodeName
        Return newItem
    End Function

#End Region
End Class
