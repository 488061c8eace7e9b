' Maps one rate wizard modifier row, keyed by a mod type and a short name, to an object with four
' groups of a decimal value, a Y/N flag and a text value. Create runs a lookup procedure and then
' either fills the object from the first returned row or starts a new one with only the keys set.
' Save then sends every field, plus the current entity state, to a save procedure. Each setter
' reports a change to the base class before storing the new value, and Create resets that state
' after loading, so the object arrives Unchanged when found and Added when not. Exist tells
' callers which branch Create took, and it turns True after a successful Save.
Imports GMIIdac

''' <summary>
''' RateWizard Modifiers 
''' </summary>
Public Class RateWizModifiers
    Inherits GMBObase

    ''' <summary>
    ''' Column names that double as stored procedure parameter names, so the same constant serves
    ''' both reading a row in Create and writing it in Save.
    ''' </summary>
    Const CN_ModType As String = "ModType"
    Const CN_ShortName As String = "ShortName"

    Const CN_Mod1 As String = "Mod1"
    Const CN_Mod1Pbase As String = "Mod1Pbase"
    Const CN_Mod1PV As String = "Mod1PV"

    Const CN_Mod2 As String = "Mod2"
    Const CN_Mod2Pbase As String = "Mod2Pbase"
    Const CN_Mod2PV As String = "Mod2PV"

    Const CN_Mod3 As String = "Mod3"
    Const CN_Mod3Pbase As String = "Mod3Pbase"
    Const CN_Mod3PV As String = "Mod3PV"

    Const CN_Mod4 As String = "Mod4"
    Const CN_Mod4Pbase As String = "Mod4Pbase"
    Const CN_Mod4PV As String = "Mod4PV"

    ''' <summary>
    ''' Defaults are empty strings and zero; because setters only react to a value that differs,
    ''' assigning an empty string to a fresh object records no change.
    ''' </summary>
    Dim _ModType As String = String.Empty
    Dim _ShortName As String = String.Empty

    Dim _Mod1 As Decimal = 0
    Dim _Mod1Pbase As String = String.Empty
    Dim _Mod1PV As String = String.Empty

    Dim _Mod2 As Decimal = 0
    Dim _Mod2Pbase As String = String.Empty
    Dim _Mod2PV As String = String.Empty

    Dim _Mod3 As Decimal = 0
    Dim _Mod3Pbase As String = String.Empty
    Dim _Mod3PV As String = String.Empty

    Dim _Mod4 As Decimal = 0
    Dim _Mod4Pbase As String = String.Empty
    Dim _Mod4PV As String = String.Empty

    ''' <summary>
    ''' Backing field of Exist; it stays False until Create finds a row or Save succeeds.
    ''' </summary>
    Dim _Exist As Boolean = False

    ''' <summary>
    ''' Private so that objects come only from Create, which always leaves the entity state set.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Property ModType() As String
        Get
            Return _ModType
        End Get
        Set(ByVal Value As String)
            ' The comparison skips unchanged assignments, so writing the same value back never
            ' marks the object Modified; the state is reported before the field is replaced.
            If _ModType <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_ModType)
                _ModType = Value
            End If
        End Set
    End Property

    Public Property ShortName() As String
        Get
            Return _ShortName
        End Get
        Set(ByVal Value As String)
            If _ShortName <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_ShortName)
                _ShortName = Value
            End If
        End Set
    End Property

    Public Property Mod1() As Decimal
        Get
            Return _Mod1
        End Get
        Set(ByVal Value As Decimal)
            If _Mod1 <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod1)
                _Mod1 = Value
            End If
        End Set
    End Property


    Public Property Mod1Pbase() As String
        Get
            Return _Mod1Pbase
        End Get
        Set(ByVal Value As String)
            If _Mod1Pbase <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod1Pbase)
                _Mod1Pbase = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only an exact uppercase "Y" reads as True; "y", "N", an empty string or any other text reads
    ''' as False. The setter writes "Y" or "N" through Mod1Pbase so the change is tracked. For
    ''' example, a fresh object holding "" that is set to False stores "N" and is marked Modified,
    ''' even though the Boolean read was already False.
    ''' </summary>
    Public Property bMod1Pbase() As Boolean
        Get
            Dim RetValue As Boolean = False
            If _Mod1Pbase = "Y" Then RetValue = True
            Return RetValue
        End Get
        Set(ByVal Value As Boolean)
            Dim IndStr As String = "N"
            If Value = True Then IndStr = "Y"
            Mod1Pbase = IndStr
        End Set
    End Property


    Public Property Mod1PV() As String
        Get
            Return _Mod1PV
        End Get
        Set(ByVal Value As String)
            If _Mod1PV <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod1PV)
                _Mod1PV = Value
            End If
        End Set
    End Property

    Public Property Mod2() As Decimal
        Get
            Return _Mod2
        End Get
        Set(ByVal Value As Decimal)
            If _Mod2 <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod2)
                _Mod2 = Value
            End If
        End Set
    End Property

    Public Property Mod2Pbase() As String
        Get
            Return _Mod2Pbase
        End Get
        Set(ByVal Value As String)
            If _Mod2Pbase <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod2Pbase)
                _Mod2Pbase = Value
            End If
        End Set
    End Property

    Public Property bMod2Pbase() As Boolean
        Get
            Dim RetValue As Boolean = False
            If _Mod2Pbase = "Y" Then RetValue = True
            Return RetValue
        End Get
        Set(ByVal Value As Boolean)
            Dim IndStr As String = "N"
            If Value = True Then IndStr = "Y"
            Mod2Pbase = IndStr
        End Set
    End Property

    Public Property Mod2PV() As String
        Get
            Return _Mod2PV
        End Get
        Set(ByVal Value As String)
            If _Mod2PV <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod2PV)
                _Mod2PV = Value
            End If
        End Set
    End Property

    Public Property Mod3() As Decimal
        Get
            Return _Mod3
        End Get
        Set(ByVal Value As Decimal)
            If _Mod3 <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod3)
                _Mod3 = Value
            End If
        End Set
    End Property

    Public Property Mod3Pbase() As String
        Get
            Return _Mod3Pbase
        End Get
        Set(ByVal Value As String)
            If _Mod3Pbase <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod3Pbase)
                _Mod3Pbase = Value
            End If
        End Set
    End Property

    Public Property bMod3Pbase() As Boolean
        Get
            Dim RetValue As Boolean = False
            If _Mod3Pbase = "Y" Then RetValue = True
            Return RetValue
        End Get
        Set(ByVal Value As Boolean)
            Dim IndStr As String = "N"
            If Value = True Then IndStr = "Y"
            Mod3Pbase = IndStr
        End Set
    End Property

    Public Property Mod3PV() As String
        Get
            Return _Mod3PV
        End Get
        Set(ByVal Value As String)
            If _Mod3PV <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod3PV)
                _Mod3PV = Value
            End If
        End Set
    End Property

    Public Property Mod4() As Decimal
        Get
            Return _Mod4
        End Get
        Set(ByVal Value As Decimal)
            If _Mod4 <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod4)
                _Mod4 = Value
            End If
        End Set
    End Property

    Public Property Mod4Pbase() As String
        Get
            Return _Mod4Pbase
        End Get
        Set(ByVal Value As String)
            If _Mod4Pbase <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod4Pbase)
                _Mod4Pbase = Value
            End If
        End Set
    End Property

    Public Property bMod4Pbase() As Boolean
        Get
            Dim RetValue As Boolean = False
            If _Mod4Pbase = "Y" Then RetValue = True
            Return RetValue
        End Get
        Set(ByVal Value As Boolean)
            Dim IndStr As String = "N"
            If Value = True Then IndStr = "Y"
            Mod4Pbase = IndStr
        End Set
    End Property

    Public Property Mod4PV() As String
        Get
            Return _Mod4PV
        End Get
        Set(ByVal Value As String)
            If _Mod4PV <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Mod4PV)
                _Mod4PV = Value
            End If
        End Set
    End Property

   
    ''' <summary>
    ''' Browsable(False) hides the flag from property grids and designer binding; the private setter
    ''' leaves Create and Save as its only writers.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks up one row by its two key values. A failed query is reported to ErrorHandler and not
    ''' rethrown, which leaves dt as Nothing, so a database error yields the same new, Added object
    ''' as a missing row.
    ''' </summary>
    Public Shared Function Create(ByVal ModType As String, ByVal ShortName As String) As RateWizModifiers
        Dim dt As DataTable = Nothing
        Try
            Dim SPName As String = My.Resources.SP_RateWizModifiersRetrieveByID
            ' spParameters(1) declares an upper bound of 1, giving two slots for the two keys.
            Dim spParameters(1) As SqlClient.SqlParameter
            spParameters(0) = DAC.Parameter(CN_ModType, ModType)
            spParameters(1) = DAC.Parameter(CN_ShortName, ShortName)
            dt = DAC.ExecuteDataTable(SPName, spParameters)
        Catch ex As Exception
            Dim argException As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, argException, "RateWizModifiers_Create error: " & My.Resources.SP_RateWizModifiersRetrieveByID)
        End Try
        Dim BO As New RateWizModifiers
        ' Only the first row is used; any further rows returned are ignored.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Dim dr As DataRow = dt.Rows(0)
            ' Filling through the public setters fires DataStateChanged(Modified) for every field
            ' that differs from its default, which is why the state is reset afterwards.
            BO.ModType = dr.Item(CN_ModType).ToString
            BO.ShortName = dr.Item(CN_ShortName).ToString
            ' The Object from the row is converted to Decimal implicitly, so the Mod columns are
            ' expected to hold numeric values.
            BO.Mod1 = dr.Item(CN_Mod1)
            BO.Mod1Pbase = dr.Item(CN_Mod1Pbase).ToString
            BO.Mod1PV = dr.Item(CN_Mod1PV).ToString
            BO.Mod2 = dr.Item(CN_Mod2)
            BO.Mod2Pbase = dr.Item(CN_Mod2Pbase).ToString
            BO.Mod2PV = dr.Item(CN_Mod2PV).ToString
            BO.Mod3 = dr.Item(CN_Mod3)
            BO.Mod3Pbase = dr.Item(CN_Mod3Pbase).ToString
            BO.Mod3PV = dr.Item(CN_Mod3PV).ToString
            BO.Mod4 = dr.Item(CN_Mod4)
            BO.Mod4Pbase = dr.Item(CN_Mod4Pbase).ToString
            BO.Mod4PV = dr.Item(CN_Mod4PV).ToString

            ' Must follow all the assignments above; moving it earlier would leave a freshly
            ' loaded object marked Modified.
            BO.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            BO.Exist = True
        Else
            ' Only the keys are set, leaving the Mod fields at zero and empty strings; Added is
            ' set last so it replaces the Modified state raised by these two setters.
            BO.ModType = ModType.ToString
            BO.ShortName = ShortName.ToString
            BO.Exist = False
            BO.DataStateChanged(EntityStateEnum.Added)
        End If
        Return BO
    End Function

    ''' <summary>
    ''' Sends all fourteen fields and the entity state to the save procedure in one call and returns
    ''' True on success. On success the object is reset to Unchanged and Exist becomes True, so a
    ''' later Save of the same object starts from that state.
    ''' </summary>
    Public Function Save() As Boolean
        Dim RetValue As Boolean = False
        Try
            Dim spName As String = My.Resources.SP_RateWizModifiersSave
            ' An upper bound of 14 gives fifteen slots: the two keys, three values for each of the
            ' four Mod groups, and the row state.
            Dim spParameters(14) As SqlClient.SqlParameter
            spParameters(0) = DAC.Parameter(CN_ModType, ModType)
            spParameters(1) = DAC.Parameter(CN_ShortName, ShortName)
            spParameters(2) = DAC.Parameter(CN_Mod1, Mod1)
            spParameters(3) = DAC.Parameter(CN_Mod1Pbase, Mod1Pbase)
            spParameters(4) = DAC.Parameter(CN_Mod1PV, Mod1PV)
            spParameters(5) = DAC.Parameter(CN_Mod2, Mod2)
            spParameters(6) = DAC.Parameter(CN_Mod2Pbase, Mod2Pbase)
            spParameters(7) = DAC.Parameter(CN_Mod2PV, Mod2PV)
            spParameters(8) = DAC.Parameter(CN_Mod3, Mod3)
            spParameters(9) = DAC.Parameter(CN_Mod3Pbase, Mod3Pbase)
            spParameters(10) = DAC.Parameter(CN_Mod3PV, Mod3PV)
            spParameters(11) = DAC.Parameter(CN_Mod4, Mod4)
            spParameters(12) = DAC.Parameter(CN_Mod4Pbase, Mod4Pbase)
            spParameters(13) = DAC.Parameter(CN_Mod4PV, Mod4PV)
            ' The state is passed as its enum name, such as Added for an object from Create's
            ' not-found branch, alongside the column values.
            spParameters(14) = DAC.Parameter(CN_RowState, EntityState.ToString)
            Dim dt As DataTable
            dt = DAC.ExecuteDataTable(spName, spParameters)
            ' State and Exist are updated only when the procedure call returns without throwing.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            RetValue = True
        Catch ex As SqlClient.SqlException
            Dim argException As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, argException, "RateWizModifiers_Save error: " & My.Resources.SP_RateWizModifiersSave)
            RetValue = False
        Catch ex As Exception
            Dim argException As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, argException, "RateWizModifiers_Create error: " & My.Resources.SP_RateWizModifiersSave)
            RetValue = False
        End Try
        ' A SqlException is taken by the first Catch and sent to ErrorHandler; RetValue keeps
        ' its initial False.
        Return RetValue
    End Function

End Class
