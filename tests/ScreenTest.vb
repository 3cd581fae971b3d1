Imports System.Linq
Imports System.Reflection
Imports C1.Win.C1FlexGrid
Imports Melralin.Solutions.swdbhelper
Imports Melralin.Solutions.swfrmWfStandard

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a new database made from the seed script behind the SQL Server stand-in, and the
''' session values that the host sets; screens open as the host opens them.
''' </summary>
Public MustInherit Class ScreenTest
    Implements IDisposable

    Protected Shared ReadOnly VisitDate As Date = #12/10/2026#
    Private ReadOnly mServer As SqlServerStandIn
    Private ReadOnly mScreens As New List(Of Form)

    Protected Sub New()
        Dim file As String = IO.Path.GetTempFileName
        IO.File.Delete(file)
        SqlServerStandIn.CreateDatabase(file)
        mServer = New SqlServerStandIn(file)
        gDBConnection1 = "Data Source=127.0.0.1," & mServer.Start(0) & ";User ID=test;Password=test;Encrypt=false"
        gnCurrentPatientId = 1
        gCurrentVisitDate = VisitDate
        gnEmployeeId = 7
        gnCurrentCaseId = 2
        gnCurrentVisitId = 3
    End Sub

    Protected Function Open(Of T As {swfrmWfStandard, New})() As T
        Dim screen As New T
        mScreens.Add(screen)
        screen.ZScreenId = 40
        screen.LoadComplete(False)
        screen.Show()
        Return screen
    End Function

    Protected Shared Function Find(Of T As Control)(ByVal screen As Form, ByVal name As String) As T
        Return CType(screen.Controls.Find(name, True)(0), T)
    End Function

    Protected Shared Sub Click(ByVal screen As Form, ByVal name As String)
        Find(Of Button)(screen, name).PerformClick()
    End Sub

    Protected Shared Sub Type(ByVal screen As Form, ByVal name As String, ByVal text As String)
        Find(Of Control)(screen, name).Text = text
    End Sub

    Protected Shared Function Items(ByVal screen As Form, ByVal name As String) As List(Of String)
        Dim combo As ComboBox = Find(Of ComboBox)(screen, name)
        Return combo.Items.Cast(Of Object).Select(Function(item) combo.GetItemText(item)).ToList
    End Function

    Protected Shared Function Grid(ByVal screen As Form) As C1FlexGrid
        Return Find(Of C1FlexGrid)(screen, "fgPlan")
    End Function

    ''' <summary>
    ''' The given cells of each visible data row, joined by "|".
    ''' </summary>
    Protected Shared Function Shown(ByVal screen As Form, ByVal ParamArray cols() As Integer) As List(Of String)
        Dim list As New List(Of String)
        For r As Integer = 1 To Grid(screen).Rows.Count - 1
            Dim row As Row = Grid(screen).Rows(r)
            If row.Visible Then list.Add(String.Join("|", Array.ConvertAll(cols, Function(c) Convert.ToString(row(c)))))
        Next
        Return list
    End Function

    ''' <summary>
    ''' The rows of a query on the test's database, each row's values joined by "|"; dates as
    ''' yyyy-MM-dd and nulls as "null".
    ''' </summary>
    Protected Shared Function Rows(ByVal sql As String) As List(Of String)
        Dim list As New List(Of String)
        Dim dr As SqlClient.SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)
        While dr.Read
            Dim values As New List(Of String)
            For i As Integer = 0 To dr.FieldCount - 1
                If dr.IsDBNull(i) Then
                    values.Add("null")
                ElseIf TypeOf dr(i) Is Date Then
                    values.Add(CDate(dr(i)).ToString("yyyy-MM-dd"))
                Else
                    values.Add(dr(i).ToString)
                End If
            Next
            list.Add(String.Join("|", values))
        End While
        dr.Close()
        Return list
    End Function

    Protected Shared Function Audits() As List(Of String)
        Return Rows("select screen_id, patient_id, case_id, visit_id, original_value, current_value, table_name, " & _
            "column_name, action, employee_id from visit_audit")
    End Function

    ''' <summary>
    ''' Marks the first listed row InActive and saves twice: the row ends on the visit date, audited
    ''' once.
    ''' </summary>
    Protected Shared Sub AssertInActiveEndsOnTheVisitDate(ByVal screen As swfrmWfStandard, ByVal id As Integer, _
            ByVal text As String, ByVal auditColumn As String)
        Grid(screen).Row = 1
        Click(screen, "pbInactive")
        screen.SaveData()
        screen.SaveData()
        Assert.Equal({"InActive|2026-12-10"}, Rows("select status, end_dt from patient_care_additional where care_additional_id = " & id))
        Assert.Equal({"40|1|2|3|" & text & " - Active|" & text & " - InActive|visits|" & auditColumn & "|M|7"}, Audits)
    End Sub

    ''' <summary>
    ''' Runs an action that opens a dialog, lets reply answer it (a message box is closed), and
    ''' returns the dialog's message, or "" when none opened.
    ''' </summary>
    Protected Shared Function Answer(ByVal action As Action, Optional ByVal reply As Action(Of Form) = Nothing) As String
        Dim message As String = ""
        Using timer As New Timer
            timer.Interval = 50
            AddHandler timer.Tick, _
                Sub()
                    For Each dialog As Form In Application.OpenForms
                        If dialog.Modal Then
                            timer.Stop()
                            Dim text As FieldInfo = dialog.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                            message = If(text Is Nothing, dialog.Text, CStr(text.GetValue(dialog)))
                            If reply Is Nothing Then dialog.Close() Else reply(dialog)
                            Exit For
                        End If
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return message
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each screen As Form In mScreens
            screen.Dispose()
        Next
        mServer.Stop()
    End Sub

End Class
