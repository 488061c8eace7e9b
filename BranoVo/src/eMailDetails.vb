''' <summary>
''' Holds eleven public fields with no methods or constructor, so strings start as Nothing, flags
''' False and DB zero.
''' </summary>
Public Class eMailDetails
    Public Address As String
    Public FileName As String
    Public ReportName As String
    Public ReportDate As String
    Public ShortName As String
    Public RegEntry As String
    Public Done As Boolean
    Public DB As Integer
    Public Source As String
    Public SystemReport As String
    Public Bad As Boolean
End Class
