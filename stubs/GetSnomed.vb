' Stand-in for the host program's SNOMED look-up dialog: searches table snomed_ct by the words of
' a description; OK with a concept picked gives its code and description, Cancel gives 0 and "".
Imports Melralin.Solutions.globals

Namespace Melralin.Solutions.chirowrite.CWGlobals

    ''' <summary>
    ''' Builds its controls in code. Search, also reached by Enter, ANDs one LIKE test per typed
    ''' word, each word passed as its own parameter, so an empty box lists every concept. OK does
    ''' nothing until a concept is selected.
    ''' </summary>
    Public Class GetSnomed
        Inherits Form

        Public SNOMEDCode As Long
        Public Description As String = ""

        Friend WithEvents txtSearch As New TextBox
        Friend WithEvents pbSearch As New Button
        Friend WithEvents lstConcepts As New ListBox
        Friend WithEvents pbOK As New Button
        Friend WithEvents pbCancel As New Button

        Public Sub New(ByVal searchText As String, ByVal second As String, ByVal code As Long)
            Text = "Get SNOMED"
            ClientSize = New Size(520, 330)
            txtSearch.Name = "txtSearch"
            txtSearch.SetBounds(10, 12, 400, 24)
            txtSearch.Text = searchText
            pbSearch.Name = "pbSearch"
            pbSearch.Text = "Search"
            pbSearch.SetBounds(420, 10, 90, 28)
            lstConcepts.Name = "lstConcepts"
            lstConcepts.SetBounds(10, 46, 500, 236)
            pbOK.Name = "pbOK"
            pbOK.Text = "OK"
            pbOK.SetBounds(320, 292, 90, 28)
            pbCancel.Name = "pbCancel"
            pbCancel.Text = "Cancel"
            pbCancel.SetBounds(420, 292, 90, 28)
            Controls.AddRange(New Control() {txtSearch, pbSearch, lstConcepts, pbOK, pbCancel})
            AcceptButton = pbSearch
            CancelButton = pbCancel
        End Sub

        ''' <summary>
        ''' Lists the concepts whose description holds every word typed.
        ''' </summary>
        Private Sub pbSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbSearch.Click
            Dim words As String() = txtSearch.Text.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim sql As String = "select snomed_ct_id, description from snomed_ct where 1 = 1"
            Dim parameters As New List(Of SqlParameter)
            For i As Integer = 0 To words.Length - 1
                sql &= " and description like @word" & i
                parameters.Add(New SqlParameter("@word" & i, "%" & words(i) & "%"))
            Next
            Dim concepts As New DataTable
            concepts.Columns.Add("snomed_ct_id", GetType(Long))
            concepts.Columns.Add("description", GetType(String))
            Dim dr As SqlDataReader = swdbhelper.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, _
                sql & " order by description", parameters.ToArray)
            While dr.Read
                concepts.Rows.Add(dr("snomed_ct_id"), dr("description"))
            End While
            dr.Close()
            lstConcepts.DisplayMember = "description"
            lstConcepts.ValueMember = "snomed_ct_id"
            lstConcepts.DataSource = concepts
        End Sub

        Private Sub pbOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbOK.Click
            If lstConcepts.SelectedIndex < 0 Then Exit Sub
            SNOMEDCode = CLng(lstConcepts.SelectedValue)
            Description = lstConcepts.Text
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
