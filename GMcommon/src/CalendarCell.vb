''' <summary>
''' Grid text-box cell that stores a DateTime and edits it through a CalendarEditingControl, which
''' the grid creates from EditType. When editing starts, the cell's value is pushed into the picker.
''' A value below the picker's MinDate is first raised to MinDate, since a DateTimePicker rejects
''' values outside its range. New rows start with DefaultDate.
''' </summary>
Public Class CalendarCell
    Inherits DataGridViewTextBoxCell

    Protected DefaultDate As DateTime


    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer,
                                             ByVal initialFormattedValue As Object,
                                             ByVal dataGridViewCellStyle As _
                                             DataGridViewCellStyle)

        MyBase.InitializeEditingControl(rowIndex,
                                 initialFormattedValue, dataGridViewCellStyle)

        Dim ctl As CalendarEditingControl =
              CType(DataGridView.EditingControl, CalendarEditingControl)

        Dim cellDate As DateTime = CDate(Me.Value)
        If cellDate < ctl.MinDate Then cellDate = ctl.MinDate
        ctl.Value = cellDate

    End Sub


    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(CalendarEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(DateTime)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return DefaultDate
        End Get
    End Property

End Class
