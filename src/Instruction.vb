' Lists, adds, inactivates and saves the current patient's instructions, kept as 'INSTRUCT' rows
' of patient_care_additional, on a standard workflow form. Populate fills the fgPlan grid when the
' form loads, and the Add and InActive buttons change only the grid. UpdateCare runs at save time
' and writes each grid change to the database, queuing an audit entry for each one. PerformAudits
' then writes the queued entries and empties the queue. Grid row 0 is the header, so every loop
' and check here starts at row 1.
Option Explicit On

Imports System.Data.SqlClient
Imports melralin.solutions.swdbhelper
Imports System.Data
Imports melralin.solutions.globals.swglobals

Partial Public Class Instruction
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    ''' <summary>
    ''' One audit entry: the text before and after a change, and the kind of change, stored in
    ''' Column.
    ''' </summary>
    Private Structure StructAudits
        Dim OriginalValue As String
        Dim CurrentValue As String
        Dim Column As String
    End Structure

    ''' <summary>
    ''' Audit entries waiting to be written. Add boxes a copy of the structure, so UpdateCare can
    ''' reuse one variable for every entry.
    ''' </summary>
    Dim PlanAudit As New ArrayList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call


        bManualSave = True
        ' Lets long instruction text wrap, so the AutoSizeRows calls after loading and adding can
        ' make rows taller.
        fgPlan.Styles("Normal").WordWrap = True
    End Sub


    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        ' Loads the saved instructions before the date picker is reset to the visit date.
        Populate()
        Me.ZTableName = "XXX"

        dtpDate.bInitializing = False
        dtpDate.bStayFalse = False
        dtpDate.Checked = True
        dtpDate.Value = gCurrentVisitDate
        dtpDate.Value = gCurrentVisitDate

        Return True
    End Function
    Public Overrides Function SaveComplete() As Boolean
        Return UpdateCare()
    End Function

    Private Sub Populate()
        ' Sorting by status and then newest start date groups rows of the same status together.
        Dim sSQL As String = "select care_additional_id, goal, description,  status, start_dt, end_dt, snomed_ct_id " & _
                        " from patient_care_additional " & _
                        " where patient_id = " & gnCurrentPatientId.ToString & _
                        " and care_type = 'INSTRUCT'" & _
                        " order by status, start_dt desc"

        Dim reader As SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL)
        While reader.Read
            Dim row As C1.Win.C1FlexGrid.Row
            ' Column layout: 0 id, 1 shown start date, 2 shown text, 3 code, 4 shown status, 5
            ' goal, 6 text used on save, 7 status as loaded, 8 end date, 9 start date value used
            ' on insert.
            row = fgPlan.Rows.Add
            row.Item(0) = intNullToEmpty(reader.Item("care_additional_id")).ToString
            row.Item(1) = dtNullToEmpty(reader.Item("start_dt")).ToShortDateString
            row.Item(2) = sNullToEmpty(reader.Item("description"))
            row.Item(3) = bigintNullToEmpty(reader.Item("snomed_ct_id"))
            row.Item(4) = sNullToEmpty(reader.Item("status"))
            row.Item(5) = sNullToEmpty(reader.Item("goal"))
            row.Item(6) = sNullToEmpty(reader.Item("description"))
            ' Column 7 keeps the loaded status so UpdateCare can tell whether column 4 changed.
            row.Item(7) = sNullToEmpty(reader.Item("status"))
            row.Item(8) = dtNullToEmpty(reader.Item("end_dt"))
            row.Item(9) = dtNullToEmpty(reader.Item("start_dt"))

        End While
        reader.Close()
        fgPlan.AutoSizeRows()
    End Sub

    Private Function UpdateCare() As Boolean
        Dim sSQL As String
        Dim id As Integer
        Dim startDate As String
        Dim row As C1.Win.C1FlexGrid.Row
        Dim countRows As Integer
        Dim audit As StructAudits

        Try
            ' countRows counts every row, so the first row, the header, is skipped.
            For Each row In fgPlan.Rows
                If countRows > 0 Then
                    ' An id of 0 marks a row added with Add and not yet saved. Loaded and saved
                    ' rows carry their database id.
                    If row(0) = 0 Then
                        ' Takes a new key from GetKey before the insert, so the id can be written
                        ' back to the grid.
                        id = GetKey("patient_care_additional", "care_additional_id")
                        ' Formats the start date with "u" (yyyy-MM-dd HH:mm:ssZ) and keeps the
                        ' first 10 characters, giving a quoted yyyy-MM-dd literal.
                        startDate = "'" & CDate(row(9)).ToString("u").Substring(0, 10) & "'"
                        sSQL = "insert into patient_care_additional (patient_id, care_additional_id, care_type, description, start_dt, status, create_employee_id, row_version ) values (" & _
                            gnCurrentPatientId.ToString & "," & _
                            id.ToString & ",'INSTRUCT','" & _
                            row(6).ToString.Trim.Replace("'", "''") & "'," & _
                            startDate & ",@status," & _
                            gnEmployeeId.ToString & ",1)"
                        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sSQL, New SqlParameter("@status", row(4)))
                        ' Writing the new id back means a later save sees a saved row and does not
                        ' insert it again.
                        row(0) = id
                        ' Matching column 7 to column 4 keeps the status check below from firing
                        ' on this new row.
                        row(7) = row(4)
                        audit.OriginalValue = ""
                        audit.CurrentValue = row(6).ToString.Trim & " - " & row(6).ToString.Trim
                        audit.Column = "Add Instruction"
                        PlanAudit.Add(audit)


                    ElseIf row(0) = -1 Then
                        ' A row whose id is -1 is deleted by patient and id.
                        sSQL = "delete from patient_care_additional where patient_id = " & gnCurrentPatientId.ToString & " and care_additional_id = " & row(0).ToString
                        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sSQL)
                        audit.OriginalValue = row(6).ToString.Trim & " - " & row(6).ToString.Trim
                        audit.CurrentValue = ""
                        audit.Column = "Remove Instruction"
                        PlanAudit.Add(audit)
                    Else
                        ' Column 4 holds the status as shown and column 7 the status as loaded or last
                        ' saved. A difference means the row was marked InActive after that.
                        If row(4) <> row(7) Then
                            ' Stores 'InActive' rather than column 4's value, and sets the end
                            ' date to the current visit date.
                            sSQL = "update patient_care_additional set status = 'InActive', end_dt = '" & gCurrentVisitDate.ToString("u").Substring(0, 10) & "'" & _
                                " where patient_id = " & gnCurrentPatientId.ToString & " and care_additional_id = " & row(0).ToString
                            dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sSQL)
                            ' Makes the new status the baseline, so a second save does not update
                            ' the row again.
                            row(7) = row(4)
                            audit.OriginalValue = row(6).ToString.Trim & " - Active"
                            audit.CurrentValue = row(6).ToString.Trim & " - InActive"
                            audit.Column = "Update Instruction"
                            PlanAudit.Add(audit)
                        End If
                    End If
                End If
                countRows += 1
            Next
            ' Entries are written only after every row has gone through. If an exception stops the
            ' loop first, the entries already queued stay in PlanAudit.
            PerformAudits()
            Return True
        Catch ex As Exception
            GlobalErrorHandler(ex)
            Return False

        End Try
    End Function
    Private Sub pbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAdd.Click
        ' Only the instruction text is checked. The date always comes from the picker.
        If txtInstruction.Text = "" Then
            MessageBox.Show("Please enter all information before pressing Add")
        Else
            Dim row As C1.Win.C1FlexGrid.Row
            row = fgPlan.Rows.Add
            ' An id of 0 makes UpdateCare insert this row. Columns 3, 7 and 8 stay empty.
            row.Item(0) = 0
            row.Item(1) = dtpDate.Value.ToShortDateString
            row.Item(2) = txtInstruction.Text
            row.Item(4) = "Active"
            row.Item(5) = ""
            row.Item(6) = txtInstruction.Text
            row.Item(9) = dtpDate.Value
            fgPlan.AutoSizeRows()
            ClearFields()
        End If
    End Sub
    Private Sub PerformAudits()
        Dim audit As StructAudits
        Dim i As Integer

        While i < PlanAudit.Count
            audit = CType(PlanAudit(i), StructAudits)
            ' Every entry is logged against the current patient, case and visit, under "visits".
            AuditInsert(Me.ZScreenId, gnCurrentPatientId, gnCurrentCaseId, gnCurrentVisitId, audit.OriginalValue, audit.CurrentValue, "visits", audit.Column, "M")
            i += 1
        End While
        PlanAudit.Clear()
    End Sub
    Public Overrides Function ScreenHasDataCustom() As Boolean
        ' The header row is always present, so more than one row means at least one instruction.
        If fgPlan.Rows.Count > 1 Then
            Return True
        End If

        Return False
    End Function

    Private Sub pbInactive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbInactive.Click
        ' Row is 0 on the header and below 0 when nothing is selected. Neither one holds an
        ' instruction.
        If fgPlan.Row <= 0 Then
            Exit Sub
        End If
        ' Changes only the grid. The database row is updated on the next save, when column 4 no
        ' longer matches column 7.
        fgPlan.Item(fgPlan.Row, 4) = "InActive"
    End Sub

    Private Sub ClearFields()
        txtInstruction.Text = ""
        ' Sets the picker back to the visit date for the next entry.
        dtpDate.Value = gCurrentVisitDate
    End Sub

End Class
