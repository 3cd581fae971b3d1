' Lists a patient's referrals in the grid fgPlan and saves the user's changes to the
' patient_care_additional table. Populate loads saved rows, and PopulateCombos fills cmbReferral
' together with ReferralPatient, its list of matching patient ids. pbAdd appends unsaved rows with
' id 0, and pbRemove only hides rows, so nothing reaches the database until SaveComplete runs
' UpdateCare. UpdateCare deletes hidden saved rows, inserts new visible ones and queues each
' change in PlanAudit, which PerformAudits writes out and then clears.
Imports Melralin.Solutions
Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swdbhelper
Public Class Referral
    Inherits melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    ''' <summary>
    ''' Filled by UpdateCare during a save and emptied by PerformAudits once the entries are
    ''' written.
    ''' </summary>
    Private PlanAudit As New ArrayList
    ''' <summary>
    ''' Patient ids kept in the same order as the cmbReferral items, so combo index i gives the id
    ''' for item i.
    ''' </summary>
    Private ReferralPatient As New ArrayList
    ''' <summary>
    ''' One audit entry: the text before and after the change, plus the label written as the audited
    ''' column.
    ''' </summary>
    Private Structure StructAudits
        Dim OriginalValue As String
        Dim CurrentValue As String
        Dim Column As String
    End Structure

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        bManualSave = True

        ' Wrapping lets column 2 show the name and the referral code description on separate
        ' lines, split by vbCrLf.
        Me.fgPlan.Styles.Item("Normal").WordWrap = True

        Me.cmbReferredTo.LoadComboBox()
    End Sub

    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        Populate()
        Me.ZTableName = "XXX"


        Me.dtpDate.bInitializing = False   'force edit on load
        Me.dtpDate.bStayFalse = False
        Me.dtpDate.Checked = True
        Me.dtpDate.Value = gCurrentVisitDate
        Me.dtpDate.Value = gCurrentVisitDate



        ' cmbReferral and ReferralPatient are filled in the same loop, and pbAdd depends on their
        ' indexes matching.
        PopulateCombos()

        Return True

    End Function

    ''' <summary>
    ''' Reports UpdateCare's result, which is False when any statement throws.
    ''' </summary>
    Public Overrides Function SaveComplete() As Boolean
        Return UpdateCare()
    End Function
    Private Sub Populate()
        Dim rowC As C1.Win.C1FlexGrid.Row
        Dim dr As SqlClient.SqlDataReader
        Dim sSQL As String

        ' The join to patient b gives the referred-to person's name. The left outer join keeps
        ' referrals that have no matching code, and reffdesc is then null. Rows come newest first.
        sSQL = "select care_additional_id, a.referral_patient_id , b.first_name, b.last_name, b.title, b.credentials, " _
            & "a.description, start_dt, a.referral_code, c.description reffdesc " _
            & "from patient_care_additional a left outer join cqm_referral_codes c on a.referral_code = c.referral_code, patient b " _
            & "where a.patient_id = " & gnCurrentPatientId.ToString _
            & " and care_type = 'REFERRAL' " _
            & " and a.referral_patient_id = b.patient_id" _
            & " order by a.start_dt desc"

        dr = dbHelper.ExecuteReader(globals.gDBConnection1, CommandType.Text, sSQL)
        Dim tempDoc As String
        While dr.Read

            'Add Rows to Flexgrid
            rowC = Me.fgPlan.Rows.Add

            'getdoctor name

            tempDoc = globals.sNullToEmpty(dr("last_name")) & _
                    ", " & globals.sNullToEmpty(dr("first_name"))
            ' The name is built as "Last, First" with ", Cred" added only when credentials are
            ' present.
            If globals.sNullToEmpty(dr("credentials")) <> "" Then
                tempDoc += ", " & globals.sNullToEmpty(dr("credentials"))

            End If

            ' Grid columns are 0 id, 1 date text, 2 name and code text, 3 reason, 4 referred-to
            ' patient id, 5 raw date and 6 referral code.
            rowC(0) = globals.intNullToEmpty(dr("care_additional_id")).ToString
            rowC(1) = globals.dtNullToEmpty(dr("start_dt")).ToShortDateString
            rowC(2) = tempDoc

            If globals.sNullToEmpty(dr("reffdesc")) <> "" Then
                rowC(2) += (vbCrLf & globals.sNullToEmpty(dr("reffdesc")))
            End If

            rowC(3) = globals.sNullToEmpty(dr("description"))

            'save patient_id in hidden field
            rowC(4) = globals.intNullToEmpty(dr("referral_patient_id")).ToString

            ' Column 5 keeps the date value because UpdateCare formats start_dt from it. Column 1
            ' is only for display.
            rowC(5) = globals.dtNullToEmpty(dr("start_dt"))

            'for some reason, changes row back to string when used in UpdateCare.
            'changing back to long is only way to fix problem
            If globals.bigintNullToEmpty(dr("referral_code")) > 0 Then
                rowC(6) = globals.bigintNullToEmpty(dr("referral_code"))
            End If
        End While

        'close reader
        dr.Close()
        Me.fgPlan.AutoSizeRows()

    End Sub

    ''' <summary>
    ''' Hidden rows with a saved id are deleted. Visible rows with id 0 are inserted. Each row then
    ''' takes id 0 or its new id, so a later save writes it no more. Hidden rows with id 0 are
    ''' skipped. Saved visible rows are left unchanged. Returns False when a statement fails.
    ''' </summary>
    Private Function UpdateCare() As Boolean

        Dim sSql As String = ""
        Dim iCareAdditionalId As Integer
        Dim myRow As C1.Win.C1FlexGrid.Row
        Dim iRow As Integer
        Dim RefType As String
        Dim RefDt As String


        Try

            ' iRow counts every row, including the header at index 0.
            For Each myRow In fgPlan.Rows

                'skip the header row
                If iRow > 0 Then

                    'create sql for deletions/inactives 
                    If Not myRow.Visible Then
                        ' A hidden row with id 0 was added and then removed before any save, so
                        ' there is nothing to delete.
                        If myRow(0) > 0 Then
                            sSql = "delete from patient_care_additional where patient_id = " & gnCurrentPatientId.ToString() _
                                        & " and care_additional_id = " & myRow(0).ToString

                            dbHelper.ExecuteNonQuery(globals.gDBConnection1, CommandType.Text, sSql)
                            ' Resetting the id to 0 means a later save skips this still-hidden row
                            ' instead of deleting it again.
                            myRow(0) = 0

                            'save recs for audit
                            Dim structPlanAudit As StructAudits
                            structPlanAudit.OriginalValue = myRow(2).ToString.Trim & " - " & myRow(3).ToString.Trim
                            structPlanAudit.CurrentValue = ""
                            structPlanAudit.Column = "Remove Referral"
                            PlanAudit.Add(structPlanAudit)


                        End If

                        'create sql for inserts 
                    ElseIf myRow(0) = 0 Then

                        ' The unquoted literal null is written into the SQL when column 6 is empty
                        ' or not positive.
                        RefType = "null"
                        If Not myRow(6) Is Nothing Then
                            If myRow(6) > 0 Then
                                RefType = myRow(6).ToString
                            End If
                        End If
                        iCareAdditionalId = globals.GetKey("patient_care_additional", "care_additional_id")

                        ' Format "u" yields "yyyy-MM-dd HH:mm:ssZ". The first 10 characters keep
                        ' only the date part, which is then quoted for SQL.
                        RefDt = "'" & CDate(myRow(5)).ToString("u").Substring(0, 10) & "'"

                        ' Doubling single quotes keeps the reason text inside its SQL string.
                        ' row_version starts at 1, and the creator is gnEmployeeId.
                        sSql = "insert into patient_care_additional (patient_id, care_additional_id, care_type, referral_patient_id, " & _
                                "description, start_dt, create_employee_id, row_version, referral_code ) values (" _
                                & gnCurrentPatientId.ToString & "," & iCareAdditionalId.ToString & "," _
                                & "'REFERRAL'," & myRow(4).ToString.Trim & ",'" _
                                & myRow(3).ToString.Trim.Replace("'", "''") & "'," _
                                & RefDt & "," _
                                & gnEmployeeId.ToString & ",1," & RefType & ")"

                        dbHelper.ExecuteNonQuery(globals.gDBConnection1, CommandType.Text, sSql)
                        ' Storing the new id makes later saves treat this row as saved, so it is
                        ' not inserted twice.
                        myRow(0) = iCareAdditionalId

                        'save recs for audit
                        Dim structPlanAudit As StructAudits
                        structPlanAudit.OriginalValue = ""
                        structPlanAudit.CurrentValue = myRow(2).ToString.Trim & " - " & myRow(3).ToString.Trim
                        structPlanAudit.Column = "Add Referral"
                        PlanAudit.Add(structPlanAudit)


                    End If

                End If
                iRow += 1


            Next

            ' Audits are written only after the loop finishes. If an exception occurs, queued
            ' entries stay in PlanAudit until the next save that completes.
            PerformAudits()
            Return True

        Catch ex As Exception
            GlobalErrorHandler(ex)
            Return False
        End Try

    End Function

    Private Sub pbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAdd.Click
        ' A referral person and a reason are both required. The referred-to code is optional.
        If Me.cmbReferral.Text = "" Or Me.txtReason.Text = "" Then
            MessageBox.Show("Please enter all information before pressing Add")
            Exit Sub
        End If

        Dim rowC As C1.Win.C1FlexGrid.Row

        'Add Row to Flexgrid
        rowC = Me.fgPlan.Rows.Add

        ' An id of 0 marks the row as unsaved, and UpdateCare inserts it.
        rowC(0) = 0
        rowC(1) = Me.dtpDate.Value.ToShortDateString
        rowC(2) = cmbReferral.Text.Trim
        If cmbReferredTo.Text <> "" Then
            rowC(2) += (vbCrLf & cmbReferredTo.Text)
        End If
        rowC(3) = Me.txtReason.Text
        ' The combo's selected index looks up the matching patient id, which fills the hidden
        ' column 4.
        rowC(4) = Me.ReferralPatient(Me.cmbReferral.SelectedIndex)
        rowC(5) = Me.dtpDate.Value
        ' Column 6 is set only when a code is chosen. Otherwise it stays Nothing, and UpdateCare
        ' writes null.
        If cmbReferredTo.SelectedValue <> Nothing Then
            rowC(6) = cmbReferredTo.SelectedValue
        End If

        Me.fgPlan.AutoSizeRows()

        ClearFields()

    End Sub


    Private Sub PerformAudits()
        ' Every entry goes to the visit audit with the current patient, case and visit ids.
        For intX As Integer = 0 To Me.PlanAudit.Count - 1
            Dim audit As StructAudits = PlanAudit.Item(intX)

            'save to visit_audit table
            globals.AuditInsert(Me.ZScreenId, gnCurrentPatientId, gnCurrentCaseId, gnCurrentVisitId, audit.OriginalValue, _
                audit.CurrentValue, "visits", audit.Column, "M")

        Next

        'erase audit table
        Me.PlanAudit.Clear()
    End Sub

    ''' <summary>
    ''' The count is greater than 1 because row 0 is the header. Hidden rows still count.
    ''' </summary>
    Public Overrides Function ScreenHasDataCustom() As Boolean

        'see if screen has any data
        If Me.fgPlan.Rows.Count > 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Sub pbRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRemove.Click
        ' Row is -1 when nothing is selected and 0 on the header, and neither can be removed.
        If Me.fgPlan.Row <= 0 Then
            Exit Sub
        End If
        ' The row is hidden rather than deleted so UpdateCare still has its id to delete from the
        ' table.
        Me.fgPlan.Rows.Item(Me.fgPlan.Row).Visible = False
    End Sub

    Private Sub PopulateCombos()
        Dim dr As SqlClient.SqlDataReader
        Dim sSQL As String
        Dim tempName As String

        ' Only people with referral = 'Y' whose status is Active or null can be chosen.
        sSQL = "select patient_id , title,  first_name, last_name, credentials from patient where (status = 'Active' or status is null) " _
         & " and referral = 'Y' order by last_name "

        dr = dbHelper.ExecuteReader(globals.gDBConnection1, CommandType.Text, sSQL)


        While dr.Read

            tempName = globals.sNullToEmpty(dr("last_name")) & _
                ", " & globals.sNullToEmpty(dr("first_name"))
            If globals.sNullToEmpty(dr("credentials")) <> "" Then
                tempName += ", " & globals.sNullToEmpty(dr("credentials"))
            End If

            Me.cmbReferral.Items.Add(tempName)
            Me.ReferralPatient.Add(globals.intNullToEmpty(dr("patient_id")))
        End While

        'close reader
        dr.Close()

        ' Selecting the first entry gives pbAdd a valid index into ReferralPatient.
        If Me.cmbReferral.Items.Count > 0 Then
            Me.cmbReferral.SelectedIndex = 0
        End If

    End Sub

    Private Sub ClearFields()
        If Me.cmbReferral.Items.Count > 0 Then
            Me.cmbReferral.SelectedIndex = 0
        End If

        ' Clearing the referred-to selection stops its code from carrying over to the next added
        ' row.
        cmbReferredTo.SelectedIndex = -1

        Me.txtReason.Text = ""
        Me.dtpDate.Value = globals.gCurrentVisitDate
    End Sub


End Class
