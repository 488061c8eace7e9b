''' <summary>
''' Carries one outgoing XML message together with its configuration record, echo token, sequence
''' number, message type and reservation number, as plain get/set properties with no checks.
''' Instances come only from the shared Create functions. The full Create copies every argument
''' across, while the parameterless one keeps all defaults, such as sequence number "0" and message
''' type None. Neither Create sets XMLfullCode, so it stays empty until assigned. SendXMLlist is a
''' bindable collection of these records, also built only through its own Create.
''' </summary>
Public Class SendXML
#Region "Fields"


    Private _CFrec As Config = Nothing
    ''' <summary>
    ''' Held as text, not a number. The "0" default survives only on records from the parameterless
    ''' Create, since the full Create overwrites it.
    ''' </summary>
    Private _SequenceNo As String = "0"
    Private _EchoToken As String = String.Empty
    Private _MessType As eResComms.MessType = eResComms.MessType.None
    Private _XMLcode As String = String.Empty
    Private _XMLfullCode As String = String.Empty
    Private _ResNumber As String = String.Empty

#End Region 'Fields

#Region "Properties"


    Public Property CFrec() As Config
        Get
            Return _CFrec
        End Get
        Set(ByVal value As Config)
            _CFrec = value
        End Set
    End Property

    Public Property EchoToken() As String
        Get
            Return _EchoToken
        End Get
        Set(ByVal value As String)
            _EchoToken = value
        End Set
    End Property


    Public Property SequenceNumber() As String
        Get
            Return _SequenceNo
        End Get
        Set(ByVal value As String)
            _SequenceNo = value
        End Set
    End Property

    Public Property XMLcode() As String
        Get
            Return _XMLcode
        End Get
        Set(ByVal value As String)
            _XMLcode = value
        End Set
    End Property

    Public Property XMLfullCode() As String
        Get
            Return _XMLfullCode
        End Get
        Set(ByVal value As String)
            _XMLfullCode = value
        End Set
    End Property


    Public Property MessType() As eResComms.MessType
        Get
            Return _MessType
        End Get
        Set(ByVal value As eResComms.MessType)
            _MessType = value
        End Set
    End Property

    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal value As String)
            _ResNumber = value
        End Set
    End Property


#End Region 'Properties

#Region "Methods"

    Private Sub New()

    End Sub
    '----------------------------------------------------------------------------------------------------------------------- _@@_
    ''' <summary>
    ''' Method creating a SendXML record. 
    ''' </summary>
    Public Shared Function Create(ByVal CFrec As Config, ByVal echoToken As String,
                                  ByVal sequenceNumber As String, ByVal messType As eResComms.MessType,
                                  ByVal XMLcode As String, Optional ByVal resNo As String = "") As SendXML
        '--------------------------------------------------
        Dim resXML As New SendXML

        resXML.CFrec = CFrec
        resXML.EchoToken = echoToken
        resXML.SequenceNumber = sequenceNumber
        resXML.MessType = messType
        resXML.XMLcode = XMLcode
        ' resNo defaults to an empty string, matching the field default, so omitting it leaves
        ' ResNumber empty.
        resXML.ResNumber = resNo

        Return resXML
    End Function

    Public Shared Function Create() As SendXML

        Dim resXML As New SendXML

        Return resXML
    End Function


#End Region 'Methods
End Class

''' <summary>
''' Because it inherits BindingList, adds and removals raise ListChanged, so the list can feed
''' data-bound controls. The private constructor forces callers to use Create.
''' </summary>
Public Class SendXMLlist
    Inherits System.ComponentModel.BindingList(Of SendXML)

    Private Sub New()

    End Sub

    Public Shared Function Create() As SendXMLlist
        Dim recs As New SendXMLlist

        Return recs
    End Function

End Class
