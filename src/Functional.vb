' Shows, adds and deactivates a patient's functional-status entries, stored as care_type
' 'FUNCTION' rows of patient_care_additional, in the grid fgPlan. LoadComplete fills the grid
' through Populate. The Add and Inactive buttons change only grid rows. SaveComplete runs
' UpdateCare, which writes each changed row to the database and queues an audit entry in PlanAudit
' for it. PerformAudits then writes the queued entries and empties the list. Grid columns: 0 id, 1
' shown start date, 2 and 6 description, 3 SNOMED id, 4 edited status, 5 goal, 7 saved status, 8
' end date, 9 start date value.
Option Strict Off
Option Explicit On

Imports Melralin.Solutions.chirowrite.CWGlobals
Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.swdbhelper

Public Class Functional
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    ''' <summary>
    ''' UpdateCare fills this queue of StructAudits values and PerformAudits empties it, so entries
    ''' live only between those two calls.
    ''' </summary>
    Private PlanAudit As New ArrayList

    ''' <summary>
    ''' One audit record: the text before and after a change, and the label passed to AuditInsert as
    ''' the column name.
    ''' </summary>
    Private Structure StructAudits
        Dim OriginalValue As String
        Dim CurrentValue As String
        Dim Column As String
    End Structure

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        Me.bManualSave = True

        ' With AutoSizeRows after each load or add, this lets long descriptions wrap into taller
        ' rows rather than being cut off.
        fgPlan.Styles("Normal").WordWrap = True

    End Sub

    ''' <summary>
    ''' Fills the grid before setting up the date picker, which starts at the current visit date;
    ''' the bnew flag is not used.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean

        Populate()

        ZTableName = "XXX"

        dtpDate.bInitializing = False
        dtpDate.bStayFalse = False
        dtpDate.Checked = True

        dtpDate.Value = melralin.solutions.globals.swglobals.gCurrentVisitDate
        dtpDate.Value = melralin.solutions.globals.swglobals.gCurrentVisitDate

        Return True
    End Function

    ''' <summary>
    ''' The save result is UpdateCare's, so any exception during the save comes back as False.
    ''' </summary>
    Public Overrides Function SaveComplete() As Boolean
        Return UpdateCare()
    End Function

    Private Sub Populate()

        Dim dr As SqlClient.SqlDataReader
        Dim rowx As C1.Win.C1FlexGrid.Row
        Dim sql As System.Text.StringBuilder

        ' Active rows sort before InActive ones, and within each status the newest start date
        ' comes first.
        sql = New System.Text.StringBuilder("select care_additional_id, goal, description, ")
        sql.Append(" status, start_dt, end_dt, snomed_ct_id ")
        sql.Append(" from patient_care_additional ")
        sql.Append(" where patient_id = ")
        sql.Append(gnCurrentPatientId.ToString)
        sql.Append(" and care_type = 'FUNCTION' order by status, start_dt desc")

        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql.ToString)

        While dr.Read()

            rowx = fgPlan.Rows.Add

            ' Columns 4 and 7 load the same status, so a freshly loaded row counts as unchanged
            ' until the Inactive button edits column 4.
            rowx(0) = intNullToEmpty(dr("care_additional_id")).ToString
            rowx(1) = dtNullToEmpty(dr("start_dt")).ToShortDateString
            rowx(2) = sNullToEmpty(dr("description"))
            rowx(3) = bigintNullToEmpty(dr("snomed_ct_id"))
            rowx(4) = sNullToEmpty(dr("status"))
            rowx(5) = sNullToEmpty(dr("goal"))
            rowx(6) = sNullToEmpty(dr("description"))
            rowx(7) = sNullToEmpty(dr("status"))
            rowx(8) = dtNullToEmpty(dr("end_dt"))
            rowx(9) = dtNullToEmpty(dr("start_dt"))

        End While

        dr.Close()

        fgPlan.AutoSizeRows()

    End Sub

    ''' <summary>
    ''' Index 0 of fgPlan.Rows is skipped. Each later row is inserted when its id is 0, deleted when
    ''' it is -1, and otherwise updated when its status has changed. Audits are written only after
    ''' the loop ends. If an exception occurs, PerformAudits is not reached and the queued entries
    ''' stay in PlanAudit until a later save succeeds.
    ''' </summary>
    Private Function UpdateCare() As Boolean

        Dim sql As String
        Dim rowx As C1.Win.C1FlexGrid.Row
        Dim intCtr As Integer
        Dim intCareId As Integer
        Dim audit As StructAudits
        Dim dtStart As String

        Try

            For Each rowx In fgPlan.Rows

                If intCtr > 0 Then
                    ''New  functions

                    If rowx(0) = 0 Then

                        intCareId = GetKey("patient_care_additional", "care_additional_id")
                        ' The "u" format begins with year-month-day, so the first ten characters
                        ' give a date literal with no time part.
                        dtStart = "'" & CDate(rowx(9)).ToString("u").Substring(0, 10) & "'"

                        ' Doubling single quotes keeps a quote inside the description from ending
                        ' the SQL string; the status travels separately as the @status parameter.
                        sql = "insert into patient_care_additional (patient_id, care_additional_id, care_type, description, start_dt, snomed_ct_id, status, create_employee_id, row_version ) values (" & _
                        gnCurrentPatientId.ToString & "," & _
                        intCareId.ToString & ",'FUNCTION','" & _
                        rowx(6).ToString.Trim.Replace("'", "''") & "'," & _
                        dtStart & "," & _
                        CLng(rowx(3)).ToString & ",@status," & _
                        gnEmployeeId.ToString & ",1)"

                        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sql, New SqlClient.SqlParameter("@status", rowx(4)))
                        ' The row now holds its key and saved status, so a later save skips it.
                        rowx(0) = intCareId
                        rowx(7) = rowx(4)

                        audit.OriginalValue = ""
                        audit.CurrentValue = rowx(6).ToString.Trim & " - " & rowx(6).ToString.Trim
                        audit.Column = "Add Functional"
                        Call PlanAudit.Add(audit)

                    ElseIf rowx(0) = -1 Then
                        sql = "delete from patient_care_additional where patient_id = " & gnCurrentPatientId.ToString & " and care_additional_id = " & rowx(0).ToString

                        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sql)

                        audit.OriginalValue = rowx(6).ToString.Trim & " - " & rowx(6).ToString.Trim
                        audit.CurrentValue = ""
                        audit.Column = "Remove Functional"
                        Call PlanAudit.Add(audit)

                    Else
                        ' Column 7 holds the status as loaded or last saved and column 4 the status
                        ' as edited. A loaded row is updated only when the two differ. The Inactive
                        ' button only ever sets "InActive", so an update only deactivates a row.
                        If rowx(4) <> rowx(7) Then
                            ' The end date written is the current visit date, not the date of the
                            ' save.
                            sql = "update patient_care_additional set status = 'InActive', end_dt = '" & gCurrentVisitDate.ToString("u").Substring(0, 10) & "' where patient_id = " & gnCurrentPatientId.ToString & " and care_additional_id = " & rowx(0).ToString

                            dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sql)
                            ' Copying the new status into the saved column stops the next save
                            ' from updating and auditing the row again.
                            rowx(7) = rowx(4)

                            audit.OriginalValue = rowx(6).ToString.Trim & " - Active"
                            audit.CurrentValue = rowx(6).ToString.Trim & " - InActive"
                            audit.Column = "Update Functional"
                            Call PlanAudit.Add(audit)
                        End If

                    End If

                End If

                intCtr += 1
            Next

            Call PerformAudits()
            Return True

        Catch ex As Exception
            Call GlobalErrorHandler(ex)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' The SNOMED search dialog is modal. Its code always replaces the id box, but its description
    ''' fills the description box only when that box is empty, so typed text is kept.
    ''' </summary>
    Private Sub pbGetSnoMed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbGetSnoMed.Click

        Dim frmSnomed As GetSnomed
        Dim snomedCode As Long

        frmSnomed = New GetSnomed("", "", snomedCode)
        frmSnomed.ShowDialog()
        snomedCode = frmSnomed.SNOMEDCode

        If Me.txtDescription.Text = "" Then
            Me.txtDescription.Text = frmSnomed.Description
        End If

        Me.txtSnoMedId.Text = snomedCode.ToString
        frmSnomed.Dispose()

    End Sub

    Private Sub pbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAdd.Click
        ' An entry needs both a description and a SNOMED id; the id box is later read with CLng,
        ' so it must hold a number by save time.
        If txtDescription.Text = "" Or txtSnoMedId.Text = "" Then
            MessageBox.Show("Please enter all information before pressing Add")
        Else
            Dim rowx As C1.Win.C1FlexGrid.Row

            rowx = fgPlan.Rows.Add
            ' An id of 0 marks a row that has not been saved yet; UpdateCare inserts these rows
            ' with a new key and the status in column 4.
            rowx(0) = 0
            ' Columns 7 and 8 stay unset, and UpdateCare then takes column 4 as the status to
            ' insert.
            rowx(1) = dtpDate.Value.ToShortDateString
            rowx(2) = txtDescription.Text
            rowx(3) = txtSnoMedId.Text
            rowx(4) = "Active"
            rowx(5) = ""
            rowx(6) = txtDescription.Text
            rowx(9) = dtpDate.Value

            fgPlan.AutoSizeRows()
            Me.ClearFields()

        End If

    End Sub

    ''' <summary>
    ''' Each queued entry is written in order with the current screen, patient, case and visit, then
    ''' the queue is cleared.
    ''' </summary>
    Private Sub PerformAudits()

        Dim audit As StructAudits
        Dim intCtr As Integer

        While intCtr < PlanAudit.Count
            audit = CType(PlanAudit(intCtr), StructAudits)
            Call AuditInsert(ZScreenId, gnCurrentPatientId, gnCurrentCaseId, gnCurrentVisitId, audit.OriginalValue, audit.CurrentValue, "visits", audit.Column, "M")
            intCtr += 1
        End While

        PlanAudit.Clear()

    End Sub

    Public Overrides Function ScreenHasDataCustom() As Boolean
        ' Row 0 is the header row, so a count above 1 means at least one entry.
        If fgPlan.Rows.Count > 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub pbInactive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbInactive.Click
        ' Row numbers below 1 are the header row or no selection, so nothing is marked in those
        ' cases.
        If fgPlan.Row < 1 Then
            Exit Sub
        End If

        ' Only the grid changes here; the database row is set to InActive when the screen is next
        ' saved.
        fgPlan(fgPlan.Row, 4) = "InActive"

    End Sub

    ''' <summary>
    ''' Resets the inputs after an Add, putting the date back to the current visit date.
    ''' </summary>
    Private Sub ClearFields()

        txtDescription.Text = ""
        txtSnoMedId.Text = ""
        dtpDate.Value = melralin.solutions.globals.swglobals.gCurrentVisitDate

    End Sub

End Class
