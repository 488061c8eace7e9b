' Builds two-column name/value tables for a fixed set of lists. The sources are DAC database
' queries, report files in a fixed folder, installed printers, the names and values of Midas
' enumerations, and the serial ports on the machine. Create builds a new table on every call.
' GetValue and GetName each call Create and scan the result in order, so every lookup re-runs the
' query or enumeration behind it. Values are not unique in every list: department and port rows
' all get 1, and report and printer rows are numbered by position.
Imports System.IO.Ports
Imports GMIIdac

Public Class TypeList
    ''' <summary>
    ''' Selects the list Create builds. Numbering starts at 1, so 0 never names a list. Each alias
    ''' below carries the same number as the member it is set to, so Select Case in Create routes it
    ''' to that member's branch.
    ''' </summary>
    Enum TypeEnum
        Curency_All = 1
        Currency_Active
        Custom_Reports
        Available_Printers
        Departments_Active
        Dept_Active_PlusBlank
        TMS_Type
        TMS_Connection_Type
        HandShake
        StopBits
        BaudRate
        DataBits
        Parity
        ManAcc_Active
        Com_Ports
        ' The names the settings programs use for the lists above.
        Departments = Departments_Active
        DeptTime = Dept_Active_PlusBlank
        BadDeptName = Departments_Active
        BadCallAcc = ManAcc_Active
        GMdefType = TMS_Type
        GMdefConnType = TMS_Connection_Type
        serBAUD = BaudRate
        serDATA = DataBits
        serSTOP = StopBits
        serPARITY = Parity
        serHAND = HandShake
        serCOM = Com_Ports
    End Enum

    ''' <summary>
    ''' Both columns are created without a DataType, so they default to String and every TypeValue
    ''' is stored as text. GetValue and GetName convert it back with CInt. An integer cast to
    ''' TypeEnum that matches no Case gives a table with the two columns and no rows.
    ''' </summary>
    Public Shared Function Create(ByVal TypeID As TypeEnum) As DataTable
        Dim Types As New DataTable
        Types.Columns.Add(New DataColumn("TypeName"))
        Types.Columns.Add(New DataColumn("TypeValue"))

        Select Case TypeID
            Case TypeEnum.Curency_All
                Dim SQL As String = "Select CurrCode,CurrID from CurrencyRates order by CurrCode"
                Dim DT As DataTable
                Try
                    ' A failed query is rethrown as a new plain Exception carrying the same
                    ' message, so callers of Create, GetValue and GetName see only the base
                    ' Exception type.
                    DT = DAC.ExecuteQuery(SQL)
                Catch ex As Exception
                    DT = Nothing
                    Throw New Exception(ex.Message)
                End Try

                If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                    For Each DR As DataRow In DT.Rows
                        ' CurrID goes through CInt, so a null or non-numeric ID throws here. The
                        ' number is then stored as text in the untyped column.
                        Types.Rows.Add(DR(0).ToString, CInt(DR(1)))
                    Next
                End If
            Case TypeEnum.Currency_Active
                ' Same as Curency_All except that only rows with Active='Y' are listed.
                Dim Sql As String = "Select CurrCode,CurrID from CurrencyRates Where Active='Y' order by CurrCode"
                Dim DT As DataTable
                Try
                    DT = DAC.ExecuteQuery(Sql)
                Catch ex As Exception
                    DT = Nothing
                    Throw New Exception(ex.Message)
                End Try

                If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                    For Each DR As DataRow In DT.Rows
                        Types.Rows.Add(DR(0).ToString, CInt(DR(1)))
                    Next
                End If
            Case TypeEnum.Custom_Reports
                Dim sPath As String = "c:\program files (x86)\Guest Manager\Data\Custom\SS"
                ' If the folder does not exist, GetFiles throws DirectoryNotFoundException instead
                ' of returning an empty list.
                Dim myDir As New IO.DirectoryInfo(sPath)
                Dim i As Integer = 0

                For Each M As IO.FileInfo In myDir.GetFiles("*.rpt")
                    ' Values are 1-based positions in the order GetFiles returns, which is not
                    ' guaranteed to be sorted. A report's value can therefore change when files
                    ' are added or removed.
                    i += 1
                    Types.Rows.Add(M.Name.ToString, i)
                Next
            Case TypeEnum.Available_Printers
                Dim i As Integer = 0
                For Each pkInstalledPrinters As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                    Dim oPrint As New System.Drawing.Printing.PrinterSettings
                    oPrint.PrinterName = pkInstalledPrinters
                    ' Only printers that pass IsValid are numbered, so values stay consecutive
                    ' over the valid ones. For example, with printers A, B (invalid) and C, A gets
                    ' 1 and C gets 2.
                    If (oPrint.IsValid) Then
                        i += 1
                        Types.Rows.Add(pkInstalledPrinters.ToString, i)
                    End If
                Next
            Case TypeEnum.Departments_Active
                ' Lists only active guest departments, and every row gets value 1. GetValue
                ' returns 1 for any listed name and 0 for an unlisted one, while GetName(…, 1)
                ' returns the alphabetically first department.
                Dim SQL As String = "Select DeptName from Department where Inactive='N' and GuestDeptYN='Y' order by DeptName"
                Dim DT As DataTable
                Try
                    DT = DAC.ExecuteQuery(SQL)
                Catch ex As Exception
                    DT = Nothing
                    Throw New Exception(ex.Message)
                End Try

                If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                    For Each DR As DataRow In DT.Rows
                        Types.Rows.Add(DR(0).ToString, 1)
                    Next
                End If
            Case TypeEnum.Dept_Active_PlusBlank
                ' Same query and row values as Departments_Active.
                Dim SQL As String = "Select DeptName from Department where Inactive='N' and GuestDeptYN='Y' order by DeptName"
                Dim DT As DataTable
                Try
                    DT = DAC.ExecuteQuery(SQL)
                Catch ex As Exception
                    DT = Nothing
                    Throw New Exception(ex.Message)
                End Try

                If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                    For Each DR As DataRow In DT.Rows
                        Types.Rows.Add(DR(0).ToString, 1)
                    Next
                    ' The blank row is added only when at least one department exists. Its empty
                    ' TypeValue is skipped by GetName and read as 0 by GetValue.
                    Types.Rows.Add("", "")
                End If
            Case TypeEnum.TMS_Type
                ' Each name is paired with its numeric value. Enum.Parse returns a boxed enum, and
                ' its assignment to Integer relies on implicit conversion. GetNames returns names
                ' ordered by underlying value, so rows follow numeric order.
                Dim Names() As String = System.Enum.GetNames(GetType(Midas.TMStype))
                Dim TypeName As String
                For Each TypeName In Names
                    Dim Value As Integer = System.Enum.Parse(GetType(Midas.TMStype), TypeName)
                    Types.Rows.Add(TypeName.ToString, Value)
                Next
            Case TypeEnum.TMS_Connection_Type
                ' The connection-type branch and the serial-setting branches below repeat the
                ' TMS_Type pattern, each for its own Midas enumeration.
                Dim Names() As String = System.Enum.GetNames(GetType(Midas.ConnType))
                Dim TypeName As String
                For Each TypeName In Names
                    Dim Value As Integer = System.Enum.Parse(GetType(Midas.ConnType), TypeName)
                    Types.Rows.Add(TypeName.ToString, Value)
                Next
            Case TypeEnum.HandShake
                Dim Names() As String = System.Enum.GetNames(GetType(Midas.HandShake))
                Dim TypeName As String
                For Each TypeName In Names
                    Dim Value As Integer = System.Enum.Parse(GetType(Midas.HandShake), TypeName)
                    Types.Rows.Add(TypeName.ToString, Value)
                Next
            Case TypeEnum.StopBits
                Dim Names() As String = System.Enum.GetNames(GetType(Midas.StopBits))
                Dim TypeName As String
                For Each TypeName In Names
                    Dim Value As Integer = System.Enum.Parse(GetType(Midas.StopBits), TypeName)
                    Types.Rows.Add(TypeName.ToString, Value)
                Next
            Case TypeEnum.BaudRate
                Dim Names() As String = System.Enum.GetNames(GetType(Midas.BaudRate))
                Dim TypeName As String
                For Each TypeName In Names
                    Dim Value As Integer = System.Enum.Parse(GetType(Midas.BaudRate), TypeName)
                    Types.Rows.Add(TypeName.ToString, Value)
                Next
            Case TypeEnum.DataBits
                Dim Names() As String = System.Enum.GetNames(GetType(Midas.DataBits))
                Dim TypeName As String
                For Each TypeName In Names
                    Dim Value As Integer = System.Enum.Parse(GetType(Midas.DataBits), TypeName)
                    Types.Rows.Add(TypeName.ToString, Value)
                Next
            Case TypeEnum.Parity
                Dim Names() As String = System.Enum.GetNames(GetType(Midas.Parity))
                Dim TypeName As String
                For Each TypeName In Names
                    Dim Value As Integer = System.Enum.Parse(GetType(Midas.Parity), TypeName)
                    Types.Rows.Add(TypeName.ToString, Value)
                Next
            Case TypeEnum.ManAcc_Active
                ' Here TypeValue is the account number as text, not a position. GetValue applies
                ' CInt to it, so a non-numeric account number throws there. GetName compares it
                ' numerically, so it throws on the first non-numeric row it reaches.
                Dim SQL As String = "Select AccountHolder,AccountNumber From Accounts where Inactive='N' and ManAccount='Y' order by AccountHolder"
                Dim DT As DataTable
                Try
                    DT = DAC.ExecuteQuery(SQL)
                Catch ex As Exception
                    DT = Nothing
                    Throw New Exception(ex.Message)
                End Try

                If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                    For Each DR As DataRow In DT.Rows
                        Types.Rows.Add(DR(0).ToString, DR(1).ToString)
                    Next
                End If
            Case TypeEnum.Com_Ports
                ' Port names come in no guaranteed order and every row gets value 1. Only GetValue
                ' by name distinguishes ports: it returns 1 if the port is present and 0 if not.
                Dim PortNames As String() = SerialPort.GetPortNames()

                For Each PortNamed As String In PortNames
                    Types.Rows.Add(PortNamed.ToString, 1)
                Next

        End Select


        Return Types
    End Function

    ''' <summary>
    ''' Rebuilds the list and compares names case-insensitively, using UCase on both sides. It
    ''' returns the value of the first matching row. It returns 0 when no row matches, when the list
    ''' is empty, or when the matched value is blank. A Nothing typeName throws on ToString. For
    ''' example, GetValue(Departments, "bar") returns 1 when "Bar" is listed.
    ''' </summary>
    Public Shared Function GetValue(ByVal typeID As TypeList.TypeEnum, ByVal typeName As String) As Integer
        Dim Dt As DataTable = TypeList.Create(typeID)
        Dim Value As Integer = 0
        If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
            For Each DR As DataRow In Dt.Rows
                If UCase(typeName.ToString) = UCase(DR("TypeName").ToString) Then
                    If DR("TypeValue").ToString <> "" Then Value = CInt(DR("TypeValue"))
                    Exit For
                End If
            Next
        End If

        Return Value
    End Function

    ''' <summary>
    ''' Returns the name of the first row whose non-blank TypeValue equals typeValue numerically, or
    ''' an empty string when none does. Each row's value goes through CInt before it is compared, so
    ''' a non-numeric value in an earlier row throws before a later match is reached.
    ''' </summary>
    Public Shared Function GetName(ByVal typeID As TypeList.TypeEnum, ByVal typeValue As Integer) As String
        Dim Dt As DataTable = TypeList.Create(typeID)
        Dim Value As String = String.Empty
        If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
            For Each DR As DataRow In Dt.Rows
                If DR("TypeValue").ToString <> "" AndAlso typeValue = CInt(DR("TypeValue")) Then
                    Value = DR("TypeName").ToString
                    Exit For
                End If
            Next
        End If

        Return Value
    End Function

    Public ReadOnly Property TypeName() As String
        Get
            Return String.Empty
        End Get
    End Property
    Public ReadOnly Property TypeValue() As Object
        Get
            Return Nothing
        End Get
    End Property

End Class
