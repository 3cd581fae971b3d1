' Lists a patient's care plans in a grid, lets the user add new plans (with a code picked from a
' SNOMED lookup) or mark existing ones inactive, and writes those changes to the database when the
' form saves. Populate fills fgPlan on load. pbAdd_Click and pbInactive_Click change only the
' grid. UpdateCare, run from SaveComplete, walks the grid and turns each pending change into an
' insert, delete or update. Each change written also queues an entry in PlanAudit, which
' PerformAudits writes to the audit log and empties at the end of a pass that throws no exception.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports Melralin.Solutions.chirowrite.CWGlobals
Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.swdbhelper
''' <summary>
''' Keeps a patient's care plans in fgPlan and writes additions and status changes to
''' patient_care_additional when the form is saved. Grid columns: 0 key (0 means not yet saved), 1
''' shown date, 2 shown goal and instructions, 3 SNOMED id, 4 current status, 5 goal, 6
''' instructions, 7 status as loaded or last saved, 8 end date, 9 start date as a Date.
''' </summary>
Public Class CarePlan
    ''' <summary>
    ''' Holds StructAudits entries gathered during one UpdateCare pass; PerformAudits writes them
    ''' out and then clears the list.
    ''' </summary>
    Private PlanAudit As New ArrayList

#Region " Constructor "

    ''' <summary>
    ''' Word wrap on the Normal style lets column 2, where goal and instructions are joined by a
    ''' line break, show on two lines once AutoSizeRows sizes the rows.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        '' this tells swform not to manually save fields
        '' instead we will call savedata
        Me.bManualSave = True
        ' Add any initialization after the InitializeComponent() call.
        fgPlan.Styles("Normal").WordWrap = True
    End Sub

#End Region

#Region " Initialization Routines "

    ''' <summary>
    ''' The grid is filled before the date picker is touched; the picker is then enabled and set to
    ''' the current visit date, which becomes the default start date for a new plan.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean

        Me.Populate()
        Me.ZTableName = "XXX"

        Me.dtpDate.bInitializing = False
        Me.dtpDate.bStayFalse = False
        dtpDate.Checked = True
        dtpDate.Value = gCurrentVisitDate
        dtpDate.Value = gCurrentVisitDate
        Return True
       
    End Function

    ''' <summary>
    ''' The save result comes only from UpdateCare, so False means an exception was caught and
    ''' passed to GlobalErrorHandler.
    ''' </summary>
    Public Overrides Function SaveComplete() As Boolean
        Return Me.UpdateCare()
    End Function
#End Region

#Region " Database Routines "

    Private Sub Populate()

        Dim strSql As String
        Dim rowThis As C1.Win.C1FlexGrid.Row
        Dim dr As SqlDataReader

        ' Sorting by status puts 'Active' plans before 'InActive' ones, since A sorts before I;
        ' within each status the latest start date comes first.
        strSql = "select care_additional_id, goal, description, " & _
                    " status, start_dt, end_dt, snomed_ct_id " & _
                    " from patient_care_additional " & _
                    " where patient_id = " & gnCurrentPatientId.ToString & _
                    " and care_type = 'CAREPLAN'" & _
                    " order by status, start_dt desc"
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strSql)
        Do While dr.Read
            rowThis = fgPlan.Rows.Add
            ' Column 7 starts equal to column 4, so UpdateCare can later tell whether the status
            ' was changed on screen.
            rowThis(0) = intNullToEmpty(dr("care_additional_id")).ToString
            rowThis(1) = dtNullToEmpty(dr("start_dt")).ToShortDateString
            ' Goal and description are joined for display only; columns 5 and 6 keep them apart
            ' for the insert and the audit text.
            rowThis(2) = sNullToEmpty(dr("goal")) & vbCrLf & sNullToEmpty(dr("description"))
            rowThis(3) = bigintNullToEmpty(dr("snomed_ct_id"))
            rowThis(4) = sNullToEmpty(dr("status"))
            rowThis(5) = sNullToEmpty(dr("goal"))
            rowThis(6) = sNullToEmpty(dr("description"))
            rowThis(7) = sNullToEmpty(dr("status"))
            rowThis(8) = dtNullToEmpty(dr("end_dt"))
            rowThis(9) = dtNullToEmpty(dr("start_dt"))
        Loop
        dr.Close()
        fgPlan.AutoSizeRows()
    End Sub

    Private Function UpdateCare() As Boolean

        Dim iRow As Integer
        Dim rowThis As C1.Win.C1FlexGrid.Row
        Dim iKey As Integer
        Dim strSql As String
        Dim strDate As String
        Dim AuditDataInfo As StructAudits
        Try
            ' iRow counts rows visited so that row 0, the header, is skipped; with a header and
            ' two plans, the plans are handled at iRow 1 and 2.
            For Each rowThis In fgPlan.Rows
                If iRow > 0 Then
                    ' Key 0 marks a row added on this screen. Once inserted, it takes its key and
                    ' the status it was saved with, so a later save does not insert it again.
                    If rowThis(0) = 0 Then  ''new care added
                        iKey = GetKey("patient_care_additional", "care_additional_id")
                        ' Format "u" gives yyyy-MM-dd HH:mm:ssZ, so the first 10 characters are
                        ' the date alone, wrapped in quotes for the SQL text.
                        strDate = "'" & CType(rowThis(9), Date).ToString("u").Substring(0, 10) & "'"
                        ' Goal and instructions are trimmed and their single quotes doubled so
                        ' they stay inside their SQL string literals; the status is passed as the
                        ' @status parameter.
                        strSql = "insert into patient_care_additional " & _
                            "(patient_id, " & _
                            "care_additional_id, " & _
                            "care_type, " & _
                            "goal, " & _
                            "description, " & _
                            "start_dt, " & _
                            "snomed_ct_id, " & _
                            "status, " & _
                            "create_employee_id, " & _
                            "row_version" & _
                            " ) " & _
                            "values " & _
                            "(" & gnCurrentPatientId.ToString & "," & _
                            iKey.ToString & ",'CAREPLAN','" & _
                            rowThis(5).ToString.Trim.Replace("'", "''") & "','" & _
                            rowThis(6).ToString.Trim.Replace("'", "''") & "'," & _
                            strDate & "," & _
                            CLng(rowThis(3)).ToString & ",@status," & _
                            gnEmployeeId.ToString & ",1)"
                        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, strSql, New SqlParameter("@status", rowThis(4)))
                        rowThis(0) = iKey
                        rowThis(7) = rowThis(4)
                        ' The addition is logged with an empty original value and the goal and
                        ' instructions joined by " - ".
                        AuditDataInfo.OriginalValue = ""
                        AuditDataInfo.CurrentValue = rowThis(5).ToString.Trim & " - " & rowThis(6).ToString.Trim
                        AuditDataInfo.Column = "Add Care Plan"
                        PlanAudit.Add(AuditDataInfo)
                    ElseIf rowThis(0) = -1 Then
                        ' Rows keyed -1 go through a delete and are logged as 'Remove Care Plan'.
                        strSql = "delete from patient_care_additional" & _
                            " where patient_id = " & gnCurrentPatientId.ToString & _
                            " and care_additional_id = " & rowThis(0).ToString
                        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, strSql)
                        AuditDataInfo.OriginalValue = rowThis(5).ToString.Trim & " - " & rowThis(6).ToString.Trim
                        AuditDataInfo.CurrentValue = ""
                        AuditDataInfo.Column = "Remove Care Plan"
                        PlanAudit.Add(AuditDataInfo)
                    Else
                        ' Any difference between the current and saved status leads to the same
                        ' update, which sets status to 'InActive' and the end date to the current
                        ' visit date.
                        If rowThis(4) <> rowThis(7) Then
                            strSql = "update patient_care_additional " & _
                                "set status = 'InActive', " & _
                                "end_dt = '" & gCurrentVisitDate.ToString("u").Substring(0, 10) & "' " & _
                                "where patient_id = " & gnCurrentPatientId.ToString & _
                                " and care_additional_id = " & rowThis(0).ToString
                            dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, strSql)
                            ' Copying the status into column 7 makes a later save skip this row.
                            rowThis(7) = rowThis(4)
                            AuditDataInfo.OriginalValue = rowThis(5).ToString.Trim & " - Active"
                            AuditDataInfo.CurrentValue = rowThis(5).ToString.Trim & " - InActive"
                            AuditDataInfo.Column = "Update Care Plan"
                            PlanAudit.Add(AuditDataInfo)
                        End If
                    End If

                End If
                iRow += 1
            Next
            ' Audits are written only after the whole loop finishes; if an exception is thrown,
            ' PerformAudits is skipped and PlanAudit keeps its entries until the next pass that
            ' completes.
            PerformAudits()
            Return True
        Catch ex As Exception

            GlobalErrorHandler(ex)
            Return False

        End Try
    End Function

#End Region

#Region " Validation / Form Logic Routines "

    Private Sub pbGetSnoMed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbGetSnoMed.Click

        ' A typed goal is kept, and the lookup's description fills the goal only when the field is
        ' empty; the chosen code always replaces txtSnoMedId.
        Dim frmTemp As New CWGlobals.GetSnomed("", "", 0)
        Dim snomed_id As Long
        frmTemp.ShowDialog()
        snomed_id = frmTemp.SNOMEDCode
        If Me.txtGoal.Text = "" Then
            Me.txtGoal.Text = frmTemp.Description
        End If
        Me.txtSnoMedId.Text = snomed_id.ToString
        frmTemp.Dispose()

    End Sub

    Private Sub pbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAdd.Click
        ' All three fields are required because UpdateCare inserts goal, instructions and the
        ' SNOMED id, converting the last with CLng.
        If Me.txtGoal.Text = "" Or Me.txtInstructions.Text = "" Or Me.txtSnoMedId.Text = "" Then
            MessageBox.Show("Please enter all information before pressing Add")
            Exit Sub
        End If

        Dim rowThis As C1.Win.C1FlexGrid.Row
        rowThis = fgPlan.Rows.Add
        ' Key 0 makes UpdateCare insert this row with the status in column 4.
        rowThis(0) = 0
        rowThis(1) = dtpDate.Value.ToShortDateString
        rowThis(2) = txtGoal.Text & vbCrLf & txtInstructions.Text
        rowThis(3) = txtSnoMedId.Text
        rowThis(4) = "Active"
        rowThis(5) = Me.txtGoal.Text
        rowThis(6) = Me.txtInstructions.Text
        ' Column 9 keeps the Date value that UpdateCare formats for the insert; column 1 is
        ' display text only.
        rowThis(9) = Me.dtpDate.Value
        fgPlan.AutoSizeRows()
        ClearFields()
    End Sub

    ''' <summary>
    ''' Each entry is logged under this screen and the current patient, case and visit, with table
    ''' "visits" and type "M"; clearing the list stops the same changes from being logged again on
    ''' the next save.
    ''' </summary>
    Private Sub PerformAudits()
        Dim i As Integer
        Dim AuditInfo As StructAudits

        For i = 0 To PlanAudit.Count - 1
            AuditInfo = PlanAudit(i)
            AuditInsert(Me.ZScreenId, gnCurrentPatientId, gnCurrentCaseId, gnCurrentVisitId, AuditInfo.OriginalValue, AuditInfo.CurrentValue, "visits", AuditInfo.Column, "M")
        Next i

        PlanAudit.Clear()

    End Sub

    Public Overrides Function ScreenHasDataCustom() As Boolean
        ' Row 0 is the header, so more than one row means at least one plan, saved or pending.
        If fgPlan.Rows.Count > 1 Then
            Return True
        End If
        Return False
    End Function

#End Region

#Region " Control Event Routines "

    Private Sub pbInactive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbInactive.Click
        ' A selection of row 0 or less (header or no selection) is ignored; otherwise only column
        ' 4 changes, and nothing is written until the form saves.
        If fgPlan.Row <= 0 Then
            Exit Sub
        End If
        fgPlan(fgPlan.Row, 4) = "InActive"
    End Sub
#End Region

#Region " Helper Routines "

    ''' <summary>
    ''' Resets the entry fields after an add and puts the date back to the visit date, as
    ''' LoadComplete does.
    ''' </summary>
    Private Sub ClearFields()

        Me.txtGoal.Text = ""
        Me.txtSnoMedId.Text = ""
        Me.txtInstructions.Text = ""
        dtpDate.Value = gCurrentVisitDate
    End Sub

#End Region

#Region " Structures "

    ''' <summary>
    ''' One audit record: the text before the change, the text after it, and the action label stored
    ''' in Column.
    ''' </summary>
    Private Structure StructAudits
        Public OriginalValue As String
        Public CurrentValue As String
        Public Column As String
    End Structure

#End Region
End Class
