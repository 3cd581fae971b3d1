' Stand-in for the host program's globals module: the session values the host sets before it
' opens a screen, the DBNull helpers, keys, the visit audit and the error handler.
Namespace Melralin.Solutions.globals

    Public Module swglobals

        Public gDBConnection1 As String
        Public gnCurrentPatientId As Integer
        Public gnCurrentCaseId As Integer
        Public gnCurrentVisitId As Integer
        Public gnEmployeeId As Integer
        Public gCurrentVisitDate As Date

        Public Function sNullToEmpty(ByVal value As Object) As String
            If IsDBNull(value) OrElse value Is Nothing Then Return ""
            Return value.ToString
        End Function

        Public Function intNullToEmpty(ByVal value As Object) As Integer
            If IsDBNull(value) OrElse value Is Nothing Then Return 0
            Return CInt(value)
        End Function

        Public Function bigintNullToEmpty(ByVal value As Object) As Long
            If IsDBNull(value) OrElse value Is Nothing Then Return 0
            Return CLng(value)
        End Function

        Public Function dtNullToEmpty(ByVal value As Object) As Date
            If IsDBNull(value) OrElse value Is Nothing Then Return Nothing
            Return CDate(value)
        End Function

        ''' <summary>
        ''' The next free key of a column: its largest value plus one, 1 on an empty table.
        ''' </summary>
        Public Function GetKey(ByVal tableName As String, ByVal columnName As String) As Integer
            Dim dr As SqlDataReader = swdbhelper.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, _
                "select max(" & columnName & ") from " & tableName)
            Try
                dr.Read()
                Return intNullToEmpty(dr(0)) + 1
            Finally
                dr.Close()
            End Try
        End Function

        ''' <summary>
        ''' Writes one visit_audit row, with the employee of the session and the time.
        ''' </summary>
        Public Sub AuditInsert(ByVal screenId As Integer, ByVal patientId As Integer, ByVal caseId As Integer, _
                ByVal visitId As Integer, ByVal originalValue As String, ByVal currentValue As String, _
                ByVal tableName As String, ByVal columnName As String, ByVal action As String)
            swdbhelper.dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, _
                "insert into visit_audit (screen_id, patient_id, case_id, visit_id, original_value, current_value, " & _
                "table_name, column_name, action, employee_id, audit_dt) values (@screen, @patient, @case, @visit, " & _
                "@original, @current, @table, @column, @action, @employee, @time)", _
                New SqlParameter("@screen", screenId), New SqlParameter("@patient", patientId), _
                New SqlParameter("@case", caseId), New SqlParameter("@visit", visitId), _
                New SqlParameter("@original", originalValue), New SqlParameter("@current", currentValue), _
                New SqlParameter("@table", tableName), New SqlParameter("@column", columnName), _
                New SqlParameter("@action", action), New SqlParameter("@employee", gnEmployeeId), _
                New SqlParameter("@time", Now))
        End Sub

        Public Sub GlobalErrorHandler(ByVal ex As Exception)
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

    End Module

End Namespace
