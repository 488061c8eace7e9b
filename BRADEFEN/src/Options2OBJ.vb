''' <summary>
''' Gathers read-only facts about the running machine and culture, plus re-index key entry. Sample
''' number and currency strings come from formatting 12345678.98 with "N" and "C", memory is total
''' bytes divided by 1,048,576 and rounded by CULng, and LicKey keeps the first 15 characters of
''' NewRegID followed by a fixed "XXXX-XXXX" suffix, or is empty when RegInfo reports none.
''' Assigning a different REindexKey re-checks it through the current section's DayPass and caches
''' the result in REindexKeyOK, which outside code can only read. The private constructor leaves
''' Create as the way to obtain an instance.
''' </summary>
Public Class Options2OBJ
    Inherits GMBObase


    Private _REindexkeyOK As Boolean = False
    Private _REindexKey As String = String.Empty

    Private _REkey() As String = {"", "", "", "", "", ""}


    Private Sub New()
    End Sub

    Public ReadOnly Property ShortDate() As String
        Get
            Return System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern.ToString
        End Get
    End Property

    Public ReadOnly Property NumFormat() As String
        Get
            Dim t As Double = 12345678.98
            Return Format(t, "N")
        End Get
    End Property
    Public ReadOnly Property CurFormat() As String
        Get
            Dim t As Double = 12345678.98
            Return Format(t, "C")
        End Get
    End Property
    Public ReadOnly Property OPsys() As String
        Get
            Return My.Computer.Info.OSFullName.ToString
        End Get
    End Property
    Public ReadOnly Property OPLang() As String
        Get
            Return System.Globalization.CultureInfo.CurrentCulture.NativeName.ToString
        End Get
    End Property
    Public ReadOnly Property InsMem() As String
        Get
            Return CULng(My.Computer.Info.TotalPhysicalMemory / (1024 * 1024)).ToString + " MB"
        End Get
    End Property
    Public ReadOnly Property MacName() As String
        Get
            Return Environment.MachineName.ToString
        End Get
    End Property

    Public ReadOnly Property LicKey() As String
        Get
            Dim ret As String = String.Empty
            Dim reg As RegInfo = RegInfo.Create
            If reg.Exist Then
                ret = reg.NewRegID
                ret = ret.Substring(0, 15) + "XXXX-XXXX"
            End If

            Return ret

        End Get
    End Property

    Public ReadOnly Property ThisIPaddress() As String
        Get
            Return GMGlobal.Instance.ThisSec.IPaddress.ToString
        End Get
    End Property
    Public Property REindexKey() As String
        Get
            Return _REindexKey
        End Get
        Set(ByVal value As String)
            If _REindexKey <> value Then
                Dim reIndexCode As String = "AccessID"
                _REindexKey = value
                REindexKeyOK = GMGlobal.Instance.ThisSec.DayPass(_REindexKey)
            End If
        End Set
    End Property
    Public Property REindexKeyOK() As Boolean
        Get
            Return _REindexkeyOK
        End Get
        Private Set(ByVal value As Boolean)
            _REindexkeyOK = value
        End Set
    End Property
    Public Property REkey1() As String
        Get
            Return _REkey(1)
        End Get
        Set(ByVal value As String)
            _REkey(1) = value
        End Set
    End Property

    Public Property REkey2() As String
        Get
            Return _REkey(2)
        End Get
        Set(ByVal value As String)
            _REkey(2) = value
        End Set
    End Property

    Public Property REkey3() As String
        Get
            Return _REkey(3)
        End Get
        Set(ByVal value As String)
            _REkey(3) = value
        End Set
    End Property


    Public Property REkey4() As String
        Get
            Return _REkey(4)
        End Get
        Set(ByVal value As String)
            _REkey(4) = value
        End Set
    End Property

    Public Property REkey5() As String
        Get
            Return _REkey(5)
        End Get
        Set(ByVal value As String)
            _REkey(5) = value
        End Set
    End Property

    Public Shared Function Create() As Options2OBJ
        Dim retValue As New Options2OBJ()

        Return retValue
    End Function

End Class
