' Edits a patient's care team: providers paired with offices and stored as CARETEAM rows in
' patient_care_additional. LoadComplete fills the grid from the database and fills the provider
' and office pickers. The Add and Remove buttons change only the grid until SaveComplete runs
' UpdateCare. UpdateCare turns hidden saved rows into deletes and unsaved rows into inserts,
' queues audit entries, and then has PerformAudits write them. The grid columns are: 0 the record
' id, or 0 if unsaved; 1 the displayed date; 2 the provider text; 3 the office text; 4 the
' provider id; 5 the office id; 6 the start date value.
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports Melralin.Solutions.swdbhelper.dbHelper
Imports Melralin.Solutions.globals.swglobals

Public Class CareTeam

    ''' <summary>
    ''' One pending audit entry, holding the text before and after a change and the label stored as
    ''' its column.
    ''' </summary>
    Private Structure StructAudits
        Public OriginalValue As String
        Public CurrentValue As String
        Public Column As String
    End Structure

    ''' <summary>
    ''' Audit queue, filled by UpdateCare and emptied by PerformAudits after each successful save
    ''' loop.
    ''' </summary>
    Dim PlanAudit As New System.Collections.ArrayList
    ''' <summary>
    ''' Provider ids in the same order as cmbProvider items, so a SelectedIndex reads both lists;
    ''' Offices pairs with cmbOffice the same way.
    ''' </summary>
    Dim Providers As New ArrayList
    Dim Offices As New ArrayList

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        bManualSave = True
        ' With AutoSizeRows, wrapping lets long provider and office text grow the row height
        ' instead of being cut off.
        fgPlan.Styles.Normal.WordWrap = True
    End Sub
    ''' <summary>
    ''' The grid is filled before the pickers, and bnew is not used.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        Populate()
        ZTableName = "XXX"
        dtpDate.bInitializing = False
        dtpDate.bStayFalse = False
        dtpDate.Checked = True
        dtpDate.Value = gCurrentVisitDate
        dtpDate.Value = gCurrentVisitDate
        PopulateCombos()
        Return True
    End Function

    Public Overrides Function SaveComplete() As Boolean
        Return UpdateCare()
    End Function
    ''' <summary>
    ''' Inner joins mean a record shows only if its provider and office rows both exist. Rows are
    ''' sorted newest start date first.
    ''' </summary>
    Private Sub Populate()
        Dim sSQL As String = "select care_additional_id, a.provider_id , a.office_id, b.first_name, b.last_name, "
        sSQL &= "c.name, c.address1, start_dt  from patient_care_additional a, providers b, offices c "
        sSQL &= "where patient_id = " & gnCurrentPatientId.ToString & " and care_type = 'CARETEAM' "
        sSQL &= " and a.provider_id = b.provider_id and a.office_id = c.office_id"
        sSQL &= " order by a.start_dt desc"

        Dim dr As SqlClient.SqlDataReader = ExecuteReader(gDBConnection1, _
           CommandType.Text, sSQL)
        While dr.Read
            Dim gridRow As Row = fgPlan.Rows.Add
            gridRow(0) = intNullToEmpty(dr("care_additional_id")).ToString
            ' Column 1 is display text only; column 6 keeps the Date value that UpdateCare uses
            ' for inserts.
            gridRow(1) = dtNullToEmpty(dr("start_dt")).ToShortDateString
            gridRow(2) = sNullToEmpty(dr("first_name")) & " " & sNullToEmpty(dr("last_name"))
            gridRow(3) = sNullToEmpty(dr("name")) & ", " & sNullToEmpty(dr("address1"))
            gridRow(4) = intNullToEmpty(dr("provider_id")).ToString
            gridRow(5) = intNullToEmpty(dr("office_id")).ToString
            gridRow(6) = dtNullToEmpty(dr("start_dt"))
        End While
        dr.Close()
        fgPlan.AutoSizeRows()

    End Sub
    Private Function UpdateCare() As Boolean

        ' i counts rows so that index 0, the first grid row, is skipped. ScreenHasDataCustom also
        ' treats that row as not data.
        Dim i As Integer

        Try
            For Each gridRow As Row In fgPlan.Rows
                Dim sSQL, sDt As String
                Dim audit As New StructAudits
                ' Hidden rows were removed by the user. A hidden row with id 0 was never saved, or
                ' was deleted by an earlier save, so neither branch writes anything for it.
                If i > 0 Then
                    'check for visible = false 
                    If Not gridRow.Visible Then
                        ' A hidden row is checked before the insert branch, so an added row that
                        ' is then removed is never written.
                        If gridRow(0) > 0 Then
                            'delete case
                            sSQL = "delete from patient_care_additional where patient_id = " & gnCurrentPatientId.ToString
                            sSQL &= " and care_additional_id = " & gridRow(0).ToString
                            ExecuteNonQuery(gDBConnection1, CommandType.Text, sSQL)
                            gridRow(0) = 0
                            audit.OriginalValue = gridRow(2).ToString.Trim & " - " & gridRow(3).ToString.Trim
                            audit.CurrentValue = ""
                            audit.Column = "Remove Care Team"
                            PlanAudit.Add(audit)
                        End If
                        'check add new 
                    ElseIf gridRow(0) = 0 Then
                        ' The id is written back to column 0 after the insert, so a second save
                        ' does not insert the row again.
                        Dim iKey As Integer = GetKey("patient_care_additional", "care_additional_id")
                        ' The "u" format starts with yyyy-MM-dd, so the first 10 characters give a
                        ' quoted date-only literal.
                        sDt = "'" & CDate(gridRow(6)).ToString("u").Substring(0, 10) & "'"
                        sSQL = "insert into patient_care_additional (patient_id, care_additional_id, care_type, provider_id, office_id, "
                        sSQL &= "start_dt, create_employee_id, row_version ) values ("
                        sSQL &= gnCurrentPatientId.ToString & "," & iKey.ToString & ",'CARETEAM','"
                        ' The provider and office ids are sent as quoted text values.
                        sSQL &= gridRow(4).ToString.Trim & "','" & gridRow(5).ToString.Trim & "',"
                        sSQL &= sDt & "," & gnEmployeeId.ToString & ",1)"

                        ExecuteNonQuery(gDBConnection1, CommandType.Text, sSQL)
                        gridRow(0) = iKey

                        audit.OriginalValue = ""
                        audit.CurrentValue = gridRow(2).ToString.Trim & " - " & gridRow(3).ToString.Trim
                        audit.Column = "Add Care Team"
                        PlanAudit.Add(audit)
                    End If
                End If
                i += 1
            Next
            ' Audits are written only after every row succeeds. If a row throws, earlier writes
            ' stay done and their queued audits stay in PlanAudit until a later save succeeds.
            PerformAudits()
            Return True
        Catch ex As Exception
            GlobalErrorHandler(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' The new row gets id 0, which marks it for insert on save. Its ids come from the parallel
    ''' lists at the current combo indexes.
    ''' </summary>
    Private Sub pbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAdd.Click
        ' validate 
        If cmbOffice.Text = "" Or cmbProvider.Text = "" Then
            MessageBox.Show("Please enter all information before pressing Add")
            Exit Sub
        End If

        Dim drGridRow As C1.Win.C1FlexGrid.Row

        drGridRow = fgPlan.Rows.Add
        drGridRow(0) = 0
        drGridRow(1) = dtpDate.Value.ToShortDateString
        drGridRow(2) = cmbProvider.Text.Trim
        drGridRow(3) = cmbOffice.Text.Trim
        drGridRow(4) = Providers(cmbProvider.SelectedIndex)
        drGridRow(5) = Offices(cmbOffice.SelectedIndex)
        drGridRow(6) = dtpDate.Value
        fgPlan.AutoSizeRows()
        ' Clearing the pickers means each later Add needs a fresh choice of provider and office.
        ClearFields()

    End Sub
    ''' <summary>
    ''' Each queued entry is written with the current screen, patient, case and visit ids, table
    ''' "visits" and flag "M". The queue is then cleared so entries are not written twice.
    ''' </summary>
    Private Sub PerformAudits()
        Dim audit As StructAudits
        Dim i As Integer
        While i < PlanAudit.Count
            audit = CType(PlanAudit.Item(i), StructAudits)
            AuditInsert(ZScreenId, gnCurrentPatientId, gnCurrentCaseId, _
                        gnCurrentVisitId, audit.OriginalValue, audit.CurrentValue, "visits", _
                        audit.Column, "M")
            i += 1
        End While
        PlanAudit.Clear()
    End Sub
    Public Overrides Function ScreenHasDataCustom() As Boolean
        ' The count includes the first grid row, so more than one row means at least one care team
        ' entry.
        If fgPlan.Rows.Count > 1 Then Return True
        Return False
    End Function


    ''' <summary>
    ''' Rows are only hidden here; UpdateCare deletes saved rows at save time. The guard skips the
    ''' first row and a missing selection.
    ''' </summary>
    Private Sub pbRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRemove.Click
        If fgPlan.Row <= 0 Then Exit Sub
        fgPlan.Rows.Item(fgPlan.Row).Visible = False


    End Sub

    Private Sub PopulateCombos()

        ' Only providers with status Active or no status are offered; all offices are listed.
        Dim sSQL As String = "select provider_id , first_name, last_name from providers where (status = 'Active' or status is null)  order by last_name "
        Dim dr As SqlClient.SqlDataReader = ExecuteReader(gDBConnection1, _
          CommandType.Text, sSQL)
        While dr.Read
            cmbProvider.Items.Add(sNullToEmpty(dr("last_name")) & ", " & sNullToEmpty(dr("first_name")))
            Providers.Add(intNullToEmpty(dr("provider_id")))
        End While
        dr.Close()
        sSQL = "select office_id, name, address1  from offices  " _
            & " order by name"
        dr = ExecuteReader(gDBConnection1, _
          CommandType.Text, sSQL)
        While dr.Read
            cmbOffice.Items.Add(sNullToEmpty(dr("name")) & ", " & sNullToEmpty(dr("address1")))
            Offices.Add(intNullToEmpty(dr("office_id")))
        End While
        dr.Close()

        ' The first item of each picker is preselected when a list is not empty.
        If cmbProvider.Items.Count > 0 Then cmbProvider.SelectedIndex = 0
        If cmbOffice.Items.Count > 0 Then cmbOffice.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Sets both pickers to no selection and the date back to the visit date after an Add.
    ''' </summary>
    Private Sub ClearFields()
        cmbOffice.SelectedIndex = -1
        cmbProvider.SelectedIndex = -1
        dtpDate.Value = gCurrentVisitDate
    End Sub
End Class
