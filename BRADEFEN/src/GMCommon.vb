''' <summary>
''' Summary description for GMCommon
''' </summary>
Public Class GMCommon

    Private Shared m_Instance As GMCommon

#Region "Constructors"
    ''' <summary>
    ''' The single instance is built once, before first use, so every caller shares the same held
    ''' block.
    ''' </summary>
    Shared Sub New()
        m_Instance = New GMCommon()
    End Sub
    Private Sub New()
        _SeqL = 0
        _SeqCount = 0
    End Sub
    Public Shared ReadOnly Property Instance() As GMCommon
        Get
            Return m_Instance
        End Get
    End Property
#End Region

    Private _SeqL As Integer
    Private _SeqCount As Integer

    ''' <summary>
    ''' Get next number in "SeqNo" sequence. 
    '''     Reserves a block of ten numbers in store and updates the
    '''     value of the next sequence back to store. The numbers of the
    '''     block are handed out one by one before the next block is
    '''     reserved.
    ''' </summary>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function GetNextSeq() As Integer

        ' A _SeqL of 0 counts as no block held. Example: the store holds 500; this call returns
        ' 500 and saves 510, the next nine calls return 501 to 509, then 510 is read.
        If _SeqL = 0 Or _SeqCount > 9 Then
            Dim o As Options = Options.Create("SeqNo")
            _SeqL = o.AuxL1
            o.AuxL1 += 10
            o.Save()
            _SeqCount = 1
        Else
            _SeqL += 1
            _SeqCount += 1
        End If

        Return _SeqL
    End Function

End Class
