' Keeps pending column changes as property name to value pairs, sorted by name, and renders them
' as tilde-terminated strings.
Imports System.Text

Public Class ColumnUpdate
    Private _UpdateList As Generic.SortedDictionary(Of String, String)

    Public Sub New()
        UpdateList = New Generic.SortedDictionary(Of String, String)

    End Sub
#Region " Properties "
    Public Property UpdateList() As Generic.SortedDictionary(Of String, String)
        Get
            Return _UpdateList

        End Get
        Set(ByVal Value As Generic.SortedDictionary(Of String, String))
            _UpdateList = Value

        End Set
    End Property


    Public ReadOnly Property Count() As Integer
        Get
            Count = UpdateList.Count

        End Get
    End Property

#End Region


#Region " Methods - Private "


#End Region

#Region " Methods - Public "
    ''' <summary>
    ''' Only the values are written, in key order, each followed by "~". Age=30 and Name=Bob give
    ''' "30~Bob~", and an empty list gives an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb As New StringBuilder
        Dim rtnText As String

        For Each item As String In Me.UpdateList.Values
            rtnText = CStr(item)
            sb.Append(rtnText + "~")

        Next

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Uses the same key order as ToString but includes the keys, giving "Age: 30~Name: Bob~".
    ''' </summary>
    Public Function ToLongString() As String
        Dim sb As New StringBuilder
        Dim rtnText As String

        For Each item As KeyValuePair(Of String, String) In Me.UpdateList
            rtnText = item.Key + ": " + item.Value
            sb.Append(rtnText + "~")

        Next

        Return sb.ToString

    End Function

    Public Sub AddUpdate(ByVal propertyName As String, ByVal value As String)
        If UpdateList.ContainsKey(propertyName) Then
            Dim tempValue As String = UpdateList.Item(propertyName)

            ' A substring match counts as already present. An existing "Room 12" with a new "12"
            ' is kept unchanged, and an empty value never replaces anything.
            If tempValue.Contains(value) Then
                Exit Sub

            Else
                UpdateList.Item(propertyName) = value

            End If


        Else
            'add to list - if not in list
            UpdateList.Add(propertyName, value)

        End If


    End Sub

    ''' <summary>
    ''' Returns Nothing for an unknown name instead of throwing the way the dictionary's own indexer
    ''' does.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal propertyName As String) As String
        Get
            If UpdateList.ContainsKey(propertyName) Then
                Item = UpdateList.Item(propertyName)

            Else
                Item = Nothing

            End If
        End Get

    End Property

    ''' <summary>
    ''' Removing a name that is not in the list does nothing.
    ''' </summary>
    Public Sub UpdateClear(ByVal propertyName As String)
        If UpdateList.ContainsKey(propertyName) Then
            UpdateList.Remove(propertyName)

        End If


    End Sub

#End Region

End Class
