' Grid column whose cells default to CalendarCell. Its CellTemplate setter accepts Nothing or any
' CalendarCell, subclasses included, and throws InvalidCastException for any other cell, so
' templates always edit dates.
Imports System.Windows.Forms

Public Class CalendarColumn

    Inherits DataGridViewColumn
    Public Sub New()
        MyBase.New(New CalendarCell())
    End Sub

    Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As System.Windows.Forms.DataGridViewCell)
            If Not value Is Nothing AndAlso
                  Not GetType(CalendarCell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("Must be a CalendarCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property
End Class
