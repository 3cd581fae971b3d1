' Shows and edits a patient's future appointment records (care_type 'FUTURE') in the fgPlan grid,
' with provider, office and date chosen on the form. LoadComplete fills the grid from the
' database, then sets the date picker and loads the combos. Add appends unsaved rows with id 0,
' and Remove only hides rows. Nothing is written until SaveComplete, which walks the grid to
' delete hidden saved rows and insert new visible ones, queues an audit entry for each change and
' then writes the audits.
Imports melralin.solutions.globals
Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.swdbhelper
Imports C1.Win.C1FlexGrid
Imports System.Data
Imports System.Data.SqlClient

Public Class Future
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard
    ''' <summary>
    ''' One pending audit entry: the before and after text of a change and the label stored as its
    ''' column name.
    ''' </summary>
    Private Structure StructAudits
        Dim OriginalValue As String
        Dim CurrentValue As String
        Dim Column As String
    End Structure

    ''' <summary>
    ''' Filled by UpdateCare during a save and emptied by PerformAudits once the entries are
    ''' written.
    ''' </summary>
    Private PlanAudit As New ArrayList
    ''' <summary>
    ''' Parallel to the combo items: entry i holds the id for item i of cmbProvider (or cmbOffice in
    ''' Offices), so both lists must be appended in the same order as the combos.
    ''' </summary>
    Private Providers As New ArrayList
    Private Offices As New ArrayList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.bManualSave = True

        'Add any initialization after the InitializeComponent() call

        Me.fgPlan.Styles("Normal").WordWrap = True

    End Sub


    ''' <summary>
    ''' The grid is loaded before the date and combos are set. This always returns True.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        Populate()
        Me.ZTableName = "XXX"

        Me.dtpDate.bInitializing = False
        Me.dtpDate.bStayFalse = False
        Me.dtpDate.Checked = True
        Me.dtpDate.Value = gCurrentVisitDate
        ' This line MUST be executed twice!
        Me.dtpDate.Value = gCurrentVisitDate

        PopulateCombos()


        Return True

    End Function

    Public Overrides Function SaveComplete() As Boolean
        Return UpdateCare()
    End Function

    ''' <summary>
    ''' Grid columns: 0 record id, 1 display date, 2 provider name, 3 office name and address, 4
    ''' provider id, 5 office id, 6 start date as a Date. Rows arrive newest first and are appended
    ''' after any rows already in the grid.
    ''' </summary>
    Private Sub Populate()

        Dim strSQL As String

        strSQL = "select care_additional_id, a.provider_id , a.office_id, b.first_name, b.last_name, c.name, c.address1, start_dt " & _
         " from patient_care_additional a, providers b, offices c" & _
         " where patient_id = " & gnCurrentPatientId.ToString & " and care_type = 'FUTURE' " & _
         " and a.provider_id = b.provider_id and a.office_id = c.office_id order by a.start_dt desc"

        Dim reader As SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strSQL)


        Dim row As C1.Win.C1FlexGrid.Row

        While reader.Read()
            row = Me.fgPlan.Rows.Add

            row(0) = intNullToEmpty(reader("care_additional_id")).ToString
            row(1) = dtNullToEmpty(reader("start_dt")).ToShortDateString()
            row(2) = sNullToEmpty(reader("first_name")) & " " & sNullToEmpty(reader("last_name"))
            row(3) = sNullToEmpty(reader("name")) & ", " & sNullToEmpty(reader("address1"))
            row(4) = intNullToEmpty(reader("provider_id")).ToString()
            row(5) = intNullToEmpty(reader("office_id")).ToString()
            ' Column 6 keeps the Date value so UpdateCare can format it for SQL without parsing
            ' the display text in column 1.
            row(6) = dtNullToEmpty(reader("start_dt"))

        End While
        reader.Close()

        Me.fgPlan.AutoSizeRows()

    End Sub

    ''' <summary>
    ''' Each delete and insert runs as its own statement. If one throws, the rows handled before it
    ''' stay written, and their audit entries stay queued in PlanAudit until a later save succeeds.
    ''' The error goes to GlobalErrorHandler, and False is returned.
    ''' </summary>
    Private Function UpdateCare() As Boolean

        Dim iRow As Integer
        Dim fgRow As C1.Win.C1FlexGrid.Row
        Dim PlanInsertId As Integer

        Dim Audit As New StructAudits
        Dim sql As String = ""
        Dim strDate As String

        Try

            ' iRow counts rows so that row 0 is skipped, the same row that pbRemove_Click and
            ' ScreenHasDataCustom treat as the heading row.
            For Each fgRow In Me.fgPlan.Rows
                If iRow > 0 Then
                    ' Remove only hides a row, and the delete happens here at save. A hidden row
                    ' with id 0 was added and removed in the same session, or deleted by an
                    ' earlier save, so nothing is written for it.
                    If Not fgRow.Visible Then
                        If fgRow(0) > 0 Then

                            sql = "delete from patient_care_additional where patient_id = " & gnCurrentPatientId.ToString & " and care_additional_id = " & fgRow(0).ToString()
                            dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sql)
                            fgRow(0) = 0

                            Audit.OriginalValue = fgRow(2).ToString.Trim & " - " & fgRow(3).ToString.Trim
                            Audit.CurrentValue = ""
                            Audit.Column = "Remove Future Appointment"
                            ' StructAudits is a value type, so Add stores a boxed copy and reusing
                            ' Audit does not change entries already in the list.
                            Me.PlanAudit.Add(Audit)

                        End If
                    Else
                        ' An id of 0 marks a row added with Add and not yet saved; loaded and
                        ' saved rows carry their database id in column 0.
                        If fgRow(0) = 0 Then

                            ' Storing this key in column 0 afterwards makes a repeated save see
                            ' the row as saved instead of inserting it again.
                            PlanInsertId = swglobals.GetKey("patient_care_additional", "care_additional_id")


                            ' Format "u" begins with yyyy-MM-dd, so the first 10 characters give
                            ' the date alone, quoted for SQL.
                            strDate = "'" & CType(fgRow(6), Date).ToString("u").Substring(0, 10) & "'"

                            ' The provider and office ids are sent as quoted strings.
                            sql = "insert into patient_care_additional (patient_id, care_additional_id, care_type, provider_id, office_id, start_dt, create_employee_id, row_version ) values (" & _
                            gnCurrentPatientId.ToString & "," & _
                            PlanInsertId.ToString & ",'FUTURE','" & _
                            fgRow(4).ToString.Trim & "','" & _
                            fgRow(5).ToString.Trim & "'," & _
                            strDate & "," & _
                            gnEmployeeId.ToString & _
                            ",1)"
                            dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sql)
                            fgRow(0) = PlanInsertId

                            Audit.OriginalValue = ""
                            Audit.CurrentValue = fgRow(2).ToString.Trim & " - " & fgRow(3).ToString.Trim
                            Audit.Column = "Add Future Appointment"
                            Me.PlanAudit.Add(Audit)
                        End If

                    End If
                End If

                iRow = iRow + 1
            Next

            ' The audits are written only after every row has been processed without an exception.
            PerformAudits()
            Return True
        Catch ex As Exception
            GlobalErrorHandler(ex)
            Return False
        End Try
    End Function

    Private Sub pbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAdd.Click
        ' After ClearFields both combos have no selection and empty text, so the user must pick a
        ' provider and an office again before each Add.
        If Me.cmbOffice.Text = "" Or Me.cmbProvider.Text = "" Then
            MessageBox.Show("Please enter all information before pressing Add")
            Exit Sub
        End If

        Dim row = Me.fgPlan.Rows.Add

        row(0) = 0
        row(1) = Me.dtpDate.Value.ToShortDateString()
        row(2) = Me.cmbProvider.Text.Trim
        row(3) = Me.cmbOffice.Text.Trim
        ' SelectedIndex maps the chosen item to its id through the parallel list.
        row(4) = Providers(Me.cmbProvider.SelectedIndex)
        row(5) = Offices(Me.cmbOffice.SelectedIndex)
        row(6) = Me.dtpDate.Value

        Me.fgPlan.AutoSizeRows()
        Me.ClearFields()


    End Sub

    ''' <summary>
    ''' Writes each queued entry against the current patient, case and visit under table "visits",
    ''' then clears the list so a later save does not write the same entries again.
    ''' </summary>
    Private Sub PerformAudits()

        Dim i As Integer
        Dim Audit As StructAudits
        For i = 0 To PlanAudit.Count - 1
            Audit = PlanAudit(i)
            AuditInsert(Me.ZScreenId, gnCurrentPatientId, gnCurrentCaseId, gnCurrentVisitId, Audit.OriginalValue, Audit.CurrentValue, "visits", Audit.Column, "M")
        Next
        PlanAudit.Clear()

    End Sub

    Public Overrides Function ScreenHasDataCustom() As Boolean
        ' Hidden rows count too, so a screen whose rows were all removed but not yet saved still
        ' reports data.
        If Me.fgPlan.Rows.Count > 1 Then Return True
        Return False

    End Function


    Private Sub pbRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRemove.Click
        ' A cursor row of 0 (the heading row) or below means there is nothing to remove.
        If Me.fgPlan.Row <= 0 Then Return
        Me.fgPlan.Rows(Me.fgPlan.Row).Visible = False
    End Sub


    ''' <summary>
    ''' Loads active providers (status 'Active' or null), sorted by last name, and all offices,
    ''' sorted by name. Each combo item and its id are appended in the same loop pass, which keeps
    ''' the parallel lists aligned.
    ''' </summary>
    Private Sub PopulateCombos()

        Dim strSQL As String

        strSQL = "select provider_id , first_name, last_name from providers " & _
        "where (status = 'Active' or status is null) " & _
        " order by last_name "


        Dim reader As SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strSQL)

        While reader.Read()
            Me.cmbProvider.Items.Add(sNullToEmpty(reader("last_name")) & ", " & sNullToEmpty(reader("first_name")))
            Providers.Add(intNullToEmpty(reader("provider_id")))

        End While

        reader.Close()

        strSQL = "select office_id, name, address1 " & _
         " from offices  " & _
         " order by name"


        reader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strSQL)

        While reader.Read()
            Me.cmbOffice.Items.Add(sNullToEmpty(reader("name")) & ", " & sNullToEmpty(reader("address1")))
            Offices.Add(intNullToEmpty(reader("office_id")))
        End While

        reader.Close()

        ' The first entry is preselected only when a list has items, because setting index 0 on an
        ' empty combo would throw.
        If Me.cmbProvider.Items.Count > 0 Then Me.cmbProvider.SelectedIndex = 0
        If Me.cmbOffice.Items.Count > 0 Then Me.cmbOffice.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Called after each Add to clear the selections and reset the date to the current visit date.
    ''' </summary>
    Private Sub ClearFields()
        Me.cmbOffice.SelectedIndex = -1
        Me.cmbProvider.SelectedIndex = -1
        Me.dtpDate.Value = gCurrentVisitDate
    End Sub

End Class
