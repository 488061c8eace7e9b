''' <summary>
''' Plain bindable list of FullGRO. Its constructor is public and it loads nothing.
''' </summary>
Public Class FullGROlst
    Inherits System.ComponentModel.BindingList(Of FullGRO)
    Public Sub New()

    End Sub

End Class
