''' <summary>
''' Grid cell holding a DateTime that is shown and edited as a time of day through a
''' TimeEditingControl. When editing starts, nothing is set unless the grid's editing control is a
''' TimeEditingControl. When it is, a value below the picker's MinDate moves to MinDate's day and
''' keeps its time, e.g. 09:30 on an earlier day becomes 09:30 on MinDate's day. Only if it is still
''' too early is it set to MinDate itself.
''' </summary>
Public Class TimeCell
    Inherits DataGridViewTextBoxCell

    Protected DefaultDate As DateTime


    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer,
                                             ByVal initialFormattedValue As Object,
                                             ByVal dataGridViewCellStyle As _
                                             DataGridViewCellStyle)

        MyBase.InitializeEditingControl(rowIndex,
                                 initialFormattedValue, dataGridViewCellStyle)

        ' Mono's text-box cell puts its own text box in place of the picker; the typed time is
        ' then parsed into the cell's DateTime value.
        Dim ctl As TimeEditingControl =
              TryCast(DataGridView.EditingControl, TimeEditingControl)
        If ctl Is Nothing Then Return

        Dim cellDate As DateTime = CDate(Me.Value)
        If cellDate < ctl.MinDate Then cellDate = ctl.MinDate.Date.Add(cellDate.TimeOfDay)
        If cellDate < ctl.MinDate Then cellDate = ctl.MinDate
        ctl.Value = cellDate

    End Sub


    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(TimeEditingControl)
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
