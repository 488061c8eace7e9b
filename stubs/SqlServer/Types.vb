' A stand-in for SQL Server, for this project's tests and runs: T-SQL data types (declared types of
' variables, parameters and columns), their MariaDB counterparts, and value conversions.
Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>A T-SQL type such as int, varchar(50), decimal(19,4) or nvarchar(max).</summary>
Public Class SqlTypeSpec
    Public Name As String
    Public Length As Integer      ' -1 = MAX, 0 = not given
    Public Precision As Integer
    Public Scale As Integer

    Private Shared ReadOnly Rx As New Regex("^\s*\[?([A-Za-z_][A-Za-z0-9_ ]*?)\]?\s*(\(\s*(max|\d+)\s*(,\s*(\d+)\s*)?\))?\s*$", RegexOptions.IgnoreCase)

    Public Shared Function Parse(text As String, Optional defaultLength As Integer = 1) As SqlTypeSpec
        Dim m = Rx.Match(text)
        Dim t As New SqlTypeSpec
        If Not m.Success Then
            t.Name = text.Trim().ToLowerInvariant()
        Else
            t.Name = m.Groups(1).Value.Trim().ToLowerInvariant()
            If m.Groups(3).Success Then
                If m.Groups(3).Value.Equals("max", StringComparison.OrdinalIgnoreCase) Then
                    t.Length = -1
                Else
                    t.Length = Integer.Parse(m.Groups(3).Value)
                    t.Precision = t.Length
                End If
                If m.Groups(5).Success Then t.Scale = Integer.Parse(m.Groups(5).Value)
            End If
        End If
        t.Normalise(defaultLength)
        Return t
    End Function

    Public Shared Function FromRef(dt As DataTypeReference, Optional defaultLength As Integer = 1) As SqlTypeSpec
        Dim t As New SqlTypeSpec
        Dim sdt = TryCast(dt, SqlDataTypeReference)
        If sdt IsNot Nothing Then
            t.Name = sdt.SqlDataTypeOption.ToString().ToLowerInvariant()
            If sdt.Parameters.Count > 0 Then
                If TypeOf sdt.Parameters(0) Is MaxLiteral Then
                    t.Length = -1
                Else
                    t.Length = Integer.Parse(sdt.Parameters(0).Value)
                    t.Precision = t.Length
                End If
            End If
            If sdt.Parameters.Count > 1 Then t.Scale = Integer.Parse(sdt.Parameters(1).Value)
        Else
            t.Name = dt.Name.BaseIdentifier.Value.ToLowerInvariant()
            Dim pdt = TryCast(dt, ParameterizedDataTypeReference)
            If pdt IsNot Nothing AndAlso pdt.Parameters.Count > 0 Then
                If TypeOf pdt.Parameters(0) Is MaxLiteral Then t.Length = -1 Else t.Length = Integer.Parse(pdt.Parameters(0).Value) : t.Precision = t.Length
                If pdt.Parameters.Count > 1 Then t.Scale = Integer.Parse(pdt.Parameters(1).Value)
            End If
        End If
        t.Normalise(defaultLength)
        Return t
    End Function

    Private Sub Normalise(defaultLength As Integer)
        Select Case Name
            Case "integer" : Name = "int"
            Case "sysname" : Name = "nvarchar" : Length = 128
            Case "character" : Name = "char"
            Case "dec" : Name = "decimal"
            Case "double precision" : Name = "float"
            Case "rowversion" : Name = "timestamp"
        End Select
        Select Case Name
            Case "char", "varchar", "nchar", "nvarchar", "binary", "varbinary"
                If Length = 0 Then Length = defaultLength
            Case "text", "ntext", "image", "xml"
                Length = -1
            Case "decimal", "numeric"
                If Precision = 0 Then Precision = 18
                Length = 0
            Case "money"
                Precision = 19 : Scale = 4 : Length = 0
            Case "smallmoney"
                Precision = 10 : Scale = 4 : Length = 0
            Case "float"
                If Length > 0 AndAlso Length <= 24 Then Name = "real"
                Length = 0 : Precision = 0
            Case "time", "datetime2", "datetimeoffset"
                If Length = 0 AndAlso Precision = 0 Then Scale = 7 Else Scale = Length
                Length = 0 : Precision = 0
            Case Else
                Length = 0 : Precision = 0
        End Select
    End Sub

    ''' <summary>I integer, X bit, N decimal/float, S character, T date/time, B binary, G uniqueidentifier.</summary>
    Public ReadOnly Property Category As Char
        Get
            Select Case Name
                Case "int", "bigint", "smallint", "tinyint" : Return "I"c
                Case "bit" : Return "X"c
                Case "decimal", "numeric", "money", "smallmoney", "float", "real" : Return "N"c
                Case "char", "varchar", "nchar", "nvarchar", "text", "ntext", "xml", "sql_variant" : Return "S"c
                Case "datetime", "smalldatetime", "date", "time", "datetime2", "datetimeoffset" : Return "T"c
                Case "binary", "varbinary", "image", "timestamp" : Return "B"c
                Case "uniqueidentifier" : Return "G"c
                Case Else : Return "S"c
            End Select
        End Get
    End Property

    Public ReadOnly Property IsUnicode As Boolean
        Get
            Return Name = "nchar" OrElse Name = "nvarchar" OrElse Name = "ntext" OrElse Name = "xml"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Select Case Name
            Case "char", "varchar", "nchar", "nvarchar", "binary", "varbinary"
                Return Name & "(" & If(Length < 0, "max", CStr(Length)) & ")"
            Case "decimal", "numeric"
                Return Name & "(" & Precision & "," & Scale & ")"
            Case Else
                Return Name
        End Select
    End Function

    ''' <summary>The MariaDB column type for CREATE TABLE / ALTER TABLE.</summary>
    Public Function MySqlColumnType() As String
        Select Case Name
            Case "int" : Return "INT"
            Case "bigint" : Return "BIGINT"
            Case "smallint" : Return "SMALLINT"
            Case "tinyint" : Return "TINYINT UNSIGNED"
            Case "bit" : Return "TINYINT(1)"
            Case "decimal", "numeric" : Return "DECIMAL(" & Math.Min(Precision, 65) & "," & Scale & ")"
            Case "money" : Return "DECIMAL(19,4)"
            Case "smallmoney" : Return "DECIMAL(10,4)"
            Case "float" : Return "DOUBLE"
            Case "real" : Return "FLOAT"
            Case "datetime" : Return "DATETIME(3)"
            Case "smalldatetime" : Return "DATETIME"
            Case "date" : Return "DATE"
            Case "time" : Return "TIME(" & Math.Min(Scale, 6) & ")"
            Case "datetime2", "datetimeoffset" : Return "DATETIME(" & Math.Min(Scale, 6) & ")"
            Case "char", "nchar"
                If Length > 255 Then Return StrType("VARCHAR(" & Length & ")")
                Return StrType("CHAR(" & Length & ")")
            Case "varchar", "nvarchar"
                If Length < 0 Then Return StrType("LONGTEXT")
                If Length > 4000 Then Return StrType("MEDIUMTEXT")
                Return StrType("VARCHAR(" & Length & ")")
            Case "text", "ntext", "xml", "sql_variant" : Return StrType("LONGTEXT")
            Case "binary" : Return "BINARY(" & Length & ")"
            Case "varbinary" : Return If(Length < 0 OrElse Length > 8000, "LONGBLOB", "VARBINARY(" & Length & ")")
            Case "image" : Return "LONGBLOB"
            Case "timestamp" : Return "BINARY(8)"
            Case "uniqueidentifier" : Return "CHAR(36) CHARACTER SET ascii"
            Case Else
                Throw New SqlError(2715, 16, "Column, parameter, or variable: Cannot find data type " & Name & ".")
        End Select
    End Function

    Private Function StrType(t As String) As String
        ' varchar holds single-byte text as SQL Server's code-page columns do; nvarchar holds Unicode.
        If IsUnicode Then Return t & " CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci"
        Return t & " CHARACTER SET latin1 COLLATE latin1_general_ci"
    End Function

    ''' <summary>What the client is told this type is.</summary>
    Public Function Tds() As TdsType
        Select Case Name
            Case "int" : Return New TdsType(TdsKind.Int)
            Case "bigint" : Return New TdsType(TdsKind.BigInt)
            Case "smallint" : Return New TdsType(TdsKind.SmallInt)
            Case "tinyint" : Return New TdsType(TdsKind.TinyInt)
            Case "bit" : Return New TdsType(TdsKind.Bit)
            Case "decimal", "numeric" : Return New TdsType(TdsKind.Decimal, 0, Math.Min(Precision, 38), Scale)
            Case "money", "smallmoney" : Return New TdsType(TdsKind.Money)
            Case "float" : Return New TdsType(TdsKind.Float)
            Case "real" : Return New TdsType(TdsKind.Real)
            Case "datetime", "smalldatetime", "datetime2", "datetimeoffset" : Return New TdsType(TdsKind.DateTime)
            Case "date" : Return New TdsType(TdsKind.Date)
            Case "time" : Return New TdsType(TdsKind.Time, 0, 0, Scale)
            Case "uniqueidentifier" : Return New TdsType(TdsKind.Guid)
            Case "binary", "varbinary", "image", "timestamp" : Return New TdsType(TdsKind.VarBinary, If(Length = 0, 8, Length))
            Case Else : Return New TdsType(TdsKind.NVarChar, If(Length = 0, 1, Length))
        End Select
    End Function

    ''' <summary>CAST(expr AS this type) in MariaDB, with T-SQL's truncation and padding of strings.</summary>
    Public Function MySqlCast(expr As String) As String
        Select Case Name
            Case "int", "bigint", "smallint", "tinyint" : Return "CAST(" & expr & " AS SIGNED)"
            Case "bit" : Return "(CASE WHEN (" & expr & ") IS NULL THEN NULL WHEN (" & expr & ") IN ('true') THEN 1 WHEN (" & expr & ") IN ('false') THEN 0 WHEN (" & expr & ") <> 0 THEN 1 ELSE 0 END)"
            Case "decimal", "numeric", "money", "smallmoney"
                Return "CAST(" & expr & " AS DECIMAL(" & Math.Min(Precision, 65) & "," & Scale & "))"
            Case "float" : Return "CAST(" & expr & " AS DOUBLE)"
            Case "real" : Return "CAST(" & expr & " AS FLOAT)"
            Case "datetime" : Return "CAST(" & expr & " AS DATETIME(3))"
            Case "smalldatetime" : Return "CAST(" & expr & " AS DATETIME)"
            Case "datetime2", "datetimeoffset" : Return "CAST(" & expr & " AS DATETIME(6))"
            Case "date" : Return "CAST(" & expr & " AS DATE)"
            Case "time" : Return "CAST(" & expr & " AS TIME(" & Math.Min(Scale, 6) & "))"
            Case "char", "nchar"
                Return "RPAD(LEFT(CAST(" & expr & " AS CHAR), " & Length & "), " & Length & ", ' ')"
            Case "varchar", "nvarchar"
                If Length < 0 Then Return "CAST(" & expr & " AS CHAR)"
                Return "LEFT(CAST(" & expr & " AS CHAR), " & Length & ")"
            Case "text", "ntext", "xml", "sql_variant" : Return "CAST(" & expr & " AS CHAR)"
            Case "binary", "varbinary", "image", "timestamp" : Return "CAST(" & expr & " AS BINARY)"
            Case "uniqueidentifier" : Return "CAST(" & expr & " AS CHAR(36))"
            Case Else : Return expr
        End Select
    End Function

    ''' <summary>Converts a value to this type as an assignment to a variable of this type does.</summary>
    Public Function Coerce(v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        Try
            Select Case Name
                Case "int", "smallint", "tinyint"
                    Return CInt(Values.ToWhole(v, Me))
                Case "bigint"
                    Return Values.ToWhole(v, Me)
                Case "bit"
                    Return Values.ToBool(v)
                Case "decimal", "numeric", "money", "smallmoney"
                    Dim d = Values.ToDec(v, Me)
                    Return Math.Round(d, Scale, MidpointRounding.AwayFromZero)
                Case "float", "real"
                    If TypeOf v Is String Then Return Double.Parse(CStr(v).Trim(), CultureInfo.InvariantCulture)
                    Return Convert.ToDouble(v)
                Case "datetime", "smalldatetime", "date", "datetime2", "datetimeoffset"
                    Dim d = Values.ToDate(v)
                    If Name = "date" Then Return d.Date
                    If Name = "smalldatetime" Then Return New DateTime(d.Year, d.Month, d.Day, d.Hour, d.Minute, 0).AddMinutes(If(d.Second >= 30, 1, 0))
                    Return d
                Case "time"
                    If TypeOf v Is TimeSpan Then Return v
                    Return Values.ToDate(v).TimeOfDay
                Case "uniqueidentifier"
                    If TypeOf v Is Guid Then Return v
                    Return Guid.Parse(Values.ToStr(v))
                Case "binary", "varbinary", "image", "timestamp"
                    Dim b = Values.ToBytes(v)
                    If Length > 0 AndAlso b.Length > Length Then ReDim Preserve b(Length - 1)
                    Return b
                Case Else
                    Dim s = Values.ToStr(v)
                    If Length > 0 AndAlso s.Length > Length Then s = s.Substring(0, Length)
                    If (Name = "char" OrElse Name = "nchar") AndAlso Length > 0 Then s = s.PadRight(Length)
                    Return s
            End Select
        Catch ex As SqlError
            Throw
        Catch ex As Exception
            Throw New SqlError(245, 16, "Conversion failed when converting the " & Values.TypeNameOf(v) & " value '" & Values.ToStr(v) & "' to data type " & Name & ".")
        End Try
    End Function
End Class

''' <summary>Conversions between .NET values, T-SQL semantics and MariaDB literals.</summary>
Public Module Values
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Function IsNull(v As Object) As Boolean
        Return v Is Nothing OrElse TypeOf v Is DBNull
    End Function

    Public Function TypeNameOf(v As Object) As String
        If TypeOf v Is String Then Return "varchar"
        If TypeOf v Is Integer OrElse TypeOf v Is Long Then Return "int"
        If TypeOf v Is Decimal Then Return "numeric"
        If TypeOf v Is DateTime Then Return "datetime"
        Return "value"
    End Function

    Public Function ToBool(v As Object) As Boolean
        If TypeOf v Is Boolean Then Return CBool(v)
        If TypeOf v Is String Then
            Dim s = CStr(v).Trim()
            If s.Equals("true", StringComparison.OrdinalIgnoreCase) Then Return True
            If s.Equals("false", StringComparison.OrdinalIgnoreCase) Then Return False
            Return Decimal.Parse(s, Inv) <> 0
        End If
        If TypeOf v Is Byte() Then Return CType(v, Byte()).Any(Function(b) b <> 0)
        Return Convert.ToDecimal(v) <> 0
    End Function

    Public Function ToWhole(v As Object, t As SqlTypeSpec) As Long
        If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
        If TypeOf v Is String Then
            Dim s = CStr(v).Trim()
            Dim l As Long
            If Long.TryParse(s, NumberStyles.AllowLeadingSign, Inv, l) Then Return l
            Throw New SqlError(245, 16, "Conversion failed when converting the varchar value '" & CStr(v) & "' to data type " & t.Name & ".")
        End If
        If TypeOf v Is Decimal Then Return CLng(Math.Truncate(CDec(v)))
        If TypeOf v Is Double OrElse TypeOf v Is Single Then Return CLng(Math.Truncate(Convert.ToDouble(v)))
        If TypeOf v Is DateTime Then Return CLng((CDate(v) - New DateTime(1900, 1, 1)).TotalDays)
        Return Convert.ToInt64(v)
    End Function

    Public Function ToDec(v As Object, t As SqlTypeSpec) As Decimal
        If TypeOf v Is Boolean Then Return If(CBool(v), 1D, 0D)
        If TypeOf v Is String Then
            Dim d As Decimal
            If Decimal.TryParse(CStr(v).Trim(), NumberStyles.Float, Inv, d) Then Return d
            Throw New SqlError(8114, 16, "Error converting data type varchar to " & t.Name & ".")
        End If
        Return Convert.ToDecimal(v)
    End Function

    Private ReadOnly DateFormats As String() = {"yyyyMMdd", "yyyyMMdd HH:mm", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm:ss.fff", "yyyy-MM-dd", "yyyy-MM-dd HH:mm", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.f", "yyyy-MM-dd HH:mm:ss.ff", "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss.ffffff", "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss", "MM/dd/yyyy", "MM/dd/yyyy HH:mm:ss", "M/d/yyyy", "M/d/yyyy h:mm:ss tt", "M/d/yyyy H:mm:ss", "MMM d yyyy h:mmtt", "MMM d yyyy", "dd MMM yyyy", "d MMM yyyy", "HH:mm:ss", "HH:mm"}

    Public Function ToDate(v As Object) As DateTime
        If TypeOf v Is DateTime Then Return CDate(v)
        If TypeOf v Is DateTimeOffset Then Return CType(v, DateTimeOffset).DateTime
        If TypeOf v Is DateOnly Then Return CType(v, DateOnly).ToDateTime(TimeOnly.MinValue)
        If TypeOf v Is TimeSpan Then Return New DateTime(1900, 1, 1).Add(CType(v, TimeSpan))
        If TypeOf v Is String Then
            Dim s = System.Text.RegularExpressions.Regex.Replace(CStr(v).Trim(), "\s+", " ")
            If s = "" Then Return New DateTime(1900, 1, 1)
            Dim d As DateTime
            If DateTime.TryParseExact(s, DateFormats, Inv, DateTimeStyles.AllowWhiteSpaces, d) Then
                If s.Length <= 8 AndAlso s.Contains(":"c) Then Return New DateTime(1900, 1, 1).Add(d.TimeOfDay)
                Return d
            End If
            If DateTime.TryParse(s, Inv, DateTimeStyles.AllowWhiteSpaces, d) Then Return d
            Throw New SqlError(241, 16, "Conversion failed when converting date and/or time from character string.")
        End If
        If TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Decimal OrElse TypeOf v Is Double Then
            Return New DateTime(1900, 1, 1).AddDays(Convert.ToDouble(v))
        End If
        Return Convert.ToDateTime(v, Inv)
    End Function

    ''' <summary>Text of a value as T-SQL converts it to a string (dates in the default style 0).</summary>
    Public Function ToStr(v As Object) As String
        If IsNull(v) Then Return Nothing
        If TypeOf v Is String Then Return CStr(v)
        If TypeOf v Is DateTime Then Return Style0(CDate(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        If TypeOf v Is Decimal Then Return CDec(v).ToString(Inv)
        If TypeOf v Is Double Then Return CDbl(v).ToString(Inv)
        If TypeOf v Is Single Then Return CSng(v).ToString(Inv)
        If TypeOf v Is Byte() Then Return Encoding.Latin1.GetString(CType(v, Byte()))
        If TypeOf v Is Guid Then Return CType(v, Guid).ToString().ToUpperInvariant()
        Return Convert.ToString(v, Inv)
    End Function

    Public Function Style0(d As DateTime) As String
        Return d.ToString("MMM", Inv) & " " & d.Day.ToString().PadLeft(2) & " " & d.Year & " " & (((d.Hour + 11) Mod 12) + 1).ToString().PadLeft(2) & ":" & d.Minute.ToString("00") & If(d.Hour < 12, "AM", "PM")
    End Function

    Public Function ToBytes(v As Object) As Byte()
        If TypeOf v Is Byte() Then Return CType(v, Byte())
        If TypeOf v Is String Then Return Encoding.Latin1.GetBytes(CStr(v))
        If TypeOf v Is Guid Then Return CType(v, Guid).ToByteArray()
        If TypeOf v Is Integer Then Dim b = BitConverter.GetBytes(CInt(v)) : Array.Reverse(b) : Return b
        If TypeOf v Is Long Then Dim b = BitConverter.GetBytes(CLng(v)) : Array.Reverse(b) : Return b
        Return Encoding.Latin1.GetBytes(ToStr(v))
    End Function

    ''' <summary>A MariaDB literal for a value.</summary>
    Public Function Lit(v As Object) As String
        If IsNull(v) Then Return "NULL"
        If TypeOf v Is String Then Return Quote(CStr(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        If TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Short OrElse TypeOf v Is Byte OrElse TypeOf v Is SByte OrElse TypeOf v Is UInteger OrElse TypeOf v Is ULong OrElse TypeOf v Is UShort Then
            Return Convert.ToString(v, Inv)
        End If
        If TypeOf v Is Decimal Then Return CDec(v).ToString(Inv)
        If TypeOf v Is Double OrElse TypeOf v Is Single Then
            Dim d = Convert.ToDouble(v)
            Return d.ToString("R", Inv).Replace("E+", "E") & If(d.ToString("R", Inv).Contains("E"), "", "E0")
        End If
        If TypeOf v Is DateTime Then Return "TIMESTAMP'" & CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", Inv) & "'"
        If TypeOf v Is DateOnly Then Return "DATE'" & CType(v, DateOnly).ToString("yyyy-MM-dd", Inv) & "'"
        If TypeOf v Is TimeSpan Then Return "TIME'" & CType(v, TimeSpan).ToString("c", Inv) & "'"
        If TypeOf v Is Guid Then Return "'" & CType(v, Guid).ToString().ToUpperInvariant() & "'"
        If TypeOf v Is Byte() Then
            Dim b = CType(v, Byte())
            Return "X'" & Convert.ToHexString(b) & "'"
        End If
        Return Quote(Convert.ToString(v, Inv))
    End Function

    Public Function Quote(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    Public Function QId(name As String) As String
        Return "`" & name.Replace("`", "``") & "`"
    End Function
End Module

''' <summary>An error SQL Server would raise, sent to the client as an ERROR token.</summary>
Public Class SqlError
    Inherits Exception
    Public Number As Integer
    Public Severity As Integer
    Public State As Integer = 1
    Public Line As Integer = 1
    Public ProcName As String = ""
    ''' <summary>True when SQL Server would end only the statement, not the batch.</summary>
    Public StatementOnly As Boolean

    Public Sub New(number As Integer, severity As Integer, message As String, Optional statementOnly As Boolean = False)
        MyBase.New(message)
        Me.Number = number : Me.Severity = severity : Me.StatementOnly = statementOnly
    End Sub
End Class
