''' <summary>
''' Drives the care plan screen against each test's freshly seeded database: the listing, the SNOMED
''' search dialog, the Add check, saving added plans and inactivating a saved one. Tests that save
''' call SaveData twice and still expect each row and each audit once, so a second save must not
''' write again what the first wrote.
''' </summary>
Public Class CarePlanTests
    Inherits ScreenTest

    <Fact>
    Public Sub ListsActivePlansFirstThenNewestFirst()
        Dim screen As CarePlan = Open(Of CarePlan)()
        ' Grid columns 2, 3 and 4 hold the goal with its instructions on a second line, the SNOMED
        ' code and the status; both Active plans come before the InActive one.
        Assert.Equal({"Reduce back pain" & vbCrLf & "Stretch twice a day|279039007|Active", _
                      "Improve posture" & vbCrLf & "Sit upright at work|229070002|Active", _
                      "Ease neck pain" & vbCrLf & "Heat pack in the evening|81680005|InActive"}, Shown(screen, 2, 3, 4))
        Assert.True(screen.ScreenHasDataCustom)
    End Sub

    <Fact>
    Public Sub GetSnomedFillsTheCodeAndAnEmptyGoal()
        Dim screen As CarePlan = Open(Of CarePlan)()
        ' The reply runs while the search dialog is modal: it searches, then accepts the chosen
        ' entry with pbOK, which also fills the empty goal.
        Answer(Sub() Click(screen, "pbGetSnoMed"), _
            Sub(dialog)
                Type(dialog, "txtSearch", "back pain")
                Click(dialog, "pbSearch")
                Click(dialog, "pbOK")
            End Sub)
        Assert.Equal("279039007", Find(Of Control)(screen, "txtSnoMedId").Text)
        Assert.Equal("Low back pain", Find(Of Control)(screen, "txtGoal").Text)
    End Sub

    <Fact>
    Public Sub AddNeedsGoalInstructionsAndSnomed()
        Dim screen As CarePlan = Open(Of CarePlan)()
        Type(screen, "txtGoal", "Walk daily")
        Type(screen, "txtSnoMedId", "284545001")
        ' Instructions are left empty, so Add shows its message and the grid keeps its three
        ' seeded rows.
        Assert.Equal("Please enter all information before pressing Add", Answer(Sub() Click(screen, "pbAdd")))
        Assert.Equal(3, Shown(screen, 0).Count)
    End Sub

    <Fact>
    Public Sub SaveInsertsAddedPlansWithTheirStatusOnceAndAuditsThem()
        Dim screen As CarePlan = Open(Of CarePlan)()
        Type(screen, "txtGoal", "Walk daily")
        Type(screen, "txtInstructions", "Thirty minutes")
        Type(screen, "txtSnoMedId", "284545001")
        Click(screen, "pbAdd")
        Type(screen, "txtGoal", "Swim")
        Type(screen, "txtInstructions", "Once a week")
        Type(screen, "txtSnoMedId", "229070002")
        Click(screen, "pbAdd")
        ' Row 0 is the header, rows 1 to 3 are the seeded plans and rows 4 and 5 are the added
        ' ones, so row 5 is the Swim plan, marked InActive before it is ever saved.
        Grid(screen).Row = 5
        Click(screen, "pbInactive")
        screen.SaveData()
        screen.SaveData()
        Assert.Equal({"10|CAREPLAN|Walk daily|Thirty minutes|Active|2026-12-10|null|284545001|7", _
                      "11|CAREPLAN|Swim|Once a week|InActive|2026-12-10|null|229070002|7"}, _
            Rows("select care_additional_id, care_type, goal, description, status, start_dt, end_dt, snomed_ct_id, " & _
                 "create_employee_id from patient_care_additional where care_additional_id >= 10 order by care_additional_id"))
        ' Both plans are audited only as adds, so the InActive mark on the unsaved plan is written
        ' as its inserted status, with no end date and no update audit.
        Assert.Equal({"40|1|2|3||Walk daily - Thirty minutes|visits|Add Care Plan|M|7", _
                      "40|1|2|3||Swim - Once a week|visits|Add Care Plan|M|7"}, Audits)
    End Sub

    <Fact>
    Public Sub InActiveEndsASavedPlanOnTheVisitDate()
        Dim screen As CarePlan = Open(Of CarePlan)()
        AssertInActiveEndsOnTheVisitDate(screen, 1, "Reduce back pain", "Update Care Plan")
    End Sub

End Class
