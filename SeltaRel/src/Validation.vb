''' <summary>
''' Keeps one message string per property name.
''' </summary>
<Serializable()> Public Class Validation
    ' Store a list of broken rules for a given object
#Region "Fields"


    Private _ValidationList As Generic.Dictionary(Of String, String)
#End Region 'Fields

    Public Sub New()
        ' Keys use the default string comparer, so property names are case-sensitive.
        ValidationList = New Generic.Dictionary(Of String, String)
    End Sub

#Region "Properties"


    ' Store the list of rules into a Generic.Dictionary
    Public Property ValidationList() As Generic.Dictionary(Of String, String)
        Get
            Return Me._ValidationList
        End Get
        Set(ByVal Value As Generic.Dictionary(Of String, String))
            Me._ValidationList = Value
        End Set
    End Property

    ' Get the number of records in the dictionary
    Public ReadOnly Property Count() As Integer
        Get
            Return ValidationList.Count
        End Get
    End Property

#End Region 'Properties

#Region "Methods"


    ''' <summary>
    ''' Writes one line per property that has errors, and returns an empty string when there are
    ''' none.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Combined all broken rules into one string
        Dim sb As New System.Text.StringBuilder
        For Each s As String In Me.ValidationList.Values()
            sb.AppendLine(s)
        Next
        Return sb.ToString
    End Function


    Private Sub AddValidationError(ByVal propertyName As String, ByVal message As String)
        ' Add a broken rule
        If ValidationList.ContainsKey(propertyName) Then
            Dim curValue As String = ValidationList(propertyName)

            ' Messages for the same property are joined with "; ", so "Required" followed by "Too
            ' long" becomes "Required; Too long". This is a substring test, so a message already
            ' contained in the text is skipped.
            If Not curValue.Contains(message) Then
                ValidationList(propertyName) += "; " & message
            End If
        Else
            ValidationList.Add(propertyName, message)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal propertyName As String) As String
        ' Return specific broken rule
        Get
            If ValidationList.ContainsKey(propertyName) = True Then
                Return ValidationList(propertyName)
            Else
                ' Returns Nothing for a property without errors, where the dictionary indexer
                ' would throw.
                Return Nothing
            End If
        End Get
        
    End Property

    ''' <summary>
    ''' Clearing a property that has no entry does nothing.
    ''' </summary>
    Public Sub ValidationClear(ByVal propertyName As String)
        ' Need to remove the broken rule when objectis corrected
        If ValidationList.ContainsKey(propertyName) Then
            ValidationList.Remove(propertyName)
        End If
    End Sub
#End Region 'Methods
End Class
