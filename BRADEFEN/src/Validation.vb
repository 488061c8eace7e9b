' Collects validation messages keyed by property name, with one entry per property. Each check
' method tests one value. On failure it formats a message from a project resource string, passes
' it to AddValidationError, and returns False. Otherwise it returns True. Messages for the same
' property are appended rather than replaced, and they accumulate until ValidationClear removes
' that property's entry. The default indexer reads one property's messages, and ToString joins all
' of them.
Imports System.Text


Public Class Validation
#Region "Constructor"
    Public Sub New()
        ' The constructor always supplies a dictionary, so Count and the methods can use it
        ' directly unless a caller assigns Nothing through the setter.
        ValidationList = New Dictionary(Of String, String)
    End Sub
#End Region

#Region "Properties"

    Private _ValidationList As Dictionary(Of String, String)
    Public Property ValidationList() As Dictionary(Of String, String)
        Get
            Return _ValidationList
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            _ValidationList = value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return ValidationList.Count
        End Get
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Produces one line per property, in dictionary enumeration order. Several messages for one
    ''' property stay on its line, separated by "; ". An empty list gives an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim message As New StringBuilder

        For Each text As String In ValidationList.Values
            message.AppendLine(text)
        Next

        Return message.ToString
    End Function

    Private Sub AddValidationError(ByVal propertyName As String, ByVal message As String)
        ' For example, adding "X required" and then "X too long" for Name gives "X required; X too
        ' long", and adding "X required" again leaves it unchanged. The duplicate test is a
        ' substring Contains, so a message that is part of an existing one is also skipped.
        If ValidationList.ContainsKey(propertyName) = True Then
            Dim msg As String = ValidationList(propertyName)
            If msg.Contains(message) = True Then
                Exit Sub
            Else
                ValidationList(propertyName) &= "; " & message
            End If
        Else
            ValidationList.Add(propertyName, message)
        End If
    End Sub
#End Region

#Region "Custom Validation"
    ''' <summary>
    ''' Default indexer: v("Name") returns that property's joined messages, or Nothing when it has
    ''' none.
    ''' </summary>
    Default Public ReadOnly Property Validate(ByVal propertyName As String) As String
        Get
            If ValidationList.ContainsKey(propertyName) = True Then
                Return ValidationList(propertyName)
            End If

            Return Nothing
        End Get
    End Property

    'Required Validation

    Public Function ValidateRequired(ByVal propertyName As String, ByVal value As String) As Boolean
        Dim msg As String = String.Empty
        ' Nothing and empty text fail. Whitespace-only text passes.
        If String.IsNullOrEmpty(value) Then
            msg = String.Format(My.Resources.ErrorValueRequired, propertyName)
            AddValidationError(propertyName, msg)
            Return False
        End If

        Return True
    End Function

    Public Sub ValidationClear(ByVal propertyName As String)

        If ValidationList.ContainsKey(propertyName) Then
            ValidationList.Remove(propertyName)
        End If

    End Sub

    Public Function ValidationMinLength(ByVal propertyName As String, ByVal value As String, ByVal minLength As Integer) As Boolean

        Dim msg As String = String.Empty
        ' Nothing or empty text fails even when minLength is 0. With minLength 3, "ab" fails and
        ' "abc" passes.
        If String.IsNullOrEmpty(value) OrElse minLength > value.Length Then
            msg = String.Format(My.Resources.ErrorMinSize, propertyName, minLength)
            AddValidationError(propertyName, msg)
            Return False
        End If

        Return True

    End Function

    Public Function ValidationMaxLength(ByVal propertyName As String, ByVal value As String, ByVal maxLength As Integer) As Boolean

        Dim msg As String = String.Empty
        ' Null or empty text always passes.
        If Not String.IsNullOrEmpty(value) AndAlso value.Length > maxLength Then
            msg = String.Format(My.Resources.ErrorMaxSize, propertyName, maxLength)
            AddValidationError(propertyName, msg)
            Return False
        End If

        Return True

    End Function

    Public Function ValidationMaxValue(ByVal propertyName As String, ByVal value As Integer, ByVal maxValue As Integer) As Boolean
        Dim msg As String = String.Empty
        ' The bound is inclusive: a value equal to maxValue passes.
        If (value > maxValue) Then
            msg = String.Format(My.Resources.ErrorMaxValue, propertyName, maxValue)
            AddValidationError(propertyName, msg)
            Return False
        End If
        Return True
    End Function

    Public Function ValidationMinValue(ByVal propertyName As String, ByVal value As Integer, ByVal minValue As Integer) As Boolean
        Dim msg As String = String.Empty
        ' The bound is inclusive: a value equal to minValue passes.
        If (value < minValue) Then
            msg = String.Format(My.Resources.ErrorMinValue, propertyName, minValue)
            AddValidationError(propertyName, msg)
            Return False
        End If
        Return True
    End Function

    Public Function ValidationDecMinValue(ByVal propertyName As String, ByVal value As Decimal, ByVal minValue As Integer) As Boolean
        Dim msg As String = String.Empty
        ' The Integer bound is widened to Decimal for the comparison. With minValue 1, 0.5 fails
        ' and 1.0 passes.
        If (value < minValue) Then
            msg = String.Format(My.Resources.ErrorMinValue, propertyName, minValue)
            AddValidationError(propertyName, msg)
            Return False
        End If
        Return True
    End Function

    Public Function ValidationRangeValue(ByVal propertyName As String, ByVal value As Integer, ByVal minValue As Integer, ByVal maxValue As Integer) As Boolean
        Dim msg As String = String.Empty
        ' Both ends are inclusive. With 1 and 12, 0 and 13 fail while 1 and 12 pass.
        If (value < minValue) Or (value > maxValue) Then
            msg = String.Format(My.Resources.ErrorRangeValue, propertyName, minValue, maxValue)
            AddValidationError(propertyName, msg)
            Return False
        End If
        Return True
    End Function

    Public Function ValidationIsDate(ByVal propertyName As String, ByVal value As String) As Boolean

        Dim msg As String = String.Empty
        ' IsDate parses with the current culture's date settings, so the same text can pass on one
        ' machine and fail on another.
        If (Not IsDate(value)) Then
            msg = String.Format(My.Resources.ErrorDateValue, propertyName)
            AddValidationError(propertyName, msg)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Always records the message and returns False, so a caller can return its result directly as
    ''' a failed check.
    ''' </summary>
    Public Function ValidationAddError(ByVal propertyName As String, ByVal errMessage As String) As Boolean
        Dim msg As String = String.Empty
        ' String.Format with no arguments returns the text with doubled braces collapsed. A
        ' placeholder such as {0} in errMessage throws FormatException.
        msg = String.Format(errMessage)
        AddValidationError(propertyName, msg)
        Return False
    End Function

#End Region
End Class
