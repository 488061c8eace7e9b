' Asks the external schema checker whether the schema version matches; any failure is rethrown as
' a plain Exception carrying only the original message.
Imports RalveRel

Public Class _SchemaCheckGM2master
    Public Function CheckSchema() As Boolean
        Dim retVal As Boolean = False

        Try
            Dim chk As New RalveRel.SchemaCheckG2M()
            retVal = chk.CheckSchemaVersion()

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try

        Return retVal

    End Function

End Class
