' VALRABEX environment detection class
Imports System.Windows.Forms
Imports System.IO
Public Class GMenvi
    Private Sub New()
        'private constuctor to force use of 'Create'
    End Sub

    Public ReadOnly Property ShortDate() As String
        Get
            'EXPERIMENTAL
            Return Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern.ToString
        End Get
    End Property

    Public ReadOnly Property NumFormat() As String
        Get
            'EXPERIMENTAL: Takes number, returns type based on locale
            Dim nn As Double = 12345678.98
            ' The fixed sample amount is formatted as currency for the current culture, so the
            ' result shows that locale's symbol, digit grouping and decimal places.
            Return Format(nn, "C")
        End Get
    End Property

    Public ReadOnly Property OPsys() As String
        Get
            'returns Localized OS name
            Dim OSname As String
            OSname = My.Computer.Info.OSFullName.ToString
            Return OSname
        End Get
    End Property

    Public ReadOnly Property OPLang() As String
        Get
            'Returns name of language 
            Dim oplng As String
            oplng = Globalization.CultureInfo.CurrentCulture.NativeName.ToString
            Return oplng
        End Get
    End Property

    Public ReadOnly Property InsMem() As String
        Get
            'returns installed memory in MB
            Dim MBcol As String
            Dim memSize As ULong
            memSize = My.Computer.Info.TotalPhysicalMemory
            ' Dividing by 1024 ^ 2 gives a Double, and storing it back into the ULong rounds to
            ' the nearest whole megabyte. For example, 8589934592 bytes becomes 8192.
            memSize = memSize / 1024 ^ 2
            MBcol = memSize.ToString & " MB"
            Return MBcol
        End Get
    End Property

    Public ReadOnly Property MacName() As String
        Get
            'returns environment.machinename as displayedi in system and WU
            Dim MN As String
            MN = System.Environment.MachineName.ToString
            Return MN
        End Get
    End Property

    Public ReadOnly Property x64() As String
        Get
            'returns x86 or x64 depending if this is a 64-bit flavor of WinXP
            Dim sOS64 As String = "x86"
            ' Reports x64 when the system defines the x86 program folder variable; otherwise x86.
            If Not String.IsNullOrEmpty(System.Environment.GetEnvironmentVariable("ProgramFiles(x86)")) Then
                sOS64 = "x64"
            End If
            Return sOS64
        End Get
    End Property

    Public Shared Function create() As GMenvi
        Dim ret As New GMenvi
        Return ret
    End Function

End Class
