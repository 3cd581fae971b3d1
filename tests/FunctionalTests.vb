''' <summary>
''' Exercises the functional status screen: the listing, the SNOMED lookup, the Add check, saving,
''' inactivating and a non-numeric code on save. ScreenHasDataCustom is true once the list holds a
''' row, whether saved or only added.
''' </summary>
Public Class FunctionalTests
    Inherits ScreenTest

    <Fact>
    Public Sub ListsFunctionalStatus()
        Dim screen As Functional = Open(Of Functional)()
        ' Columns 2, 3 and 4 hold the description, the SNOMED code and the status.
        Assert.Equal({"Walks a mile without pain|284545001|Active"}, Shown(screen, 2, 3, 4))
        Assert.True(screen.ScreenHasDataCustom)
    End Sub

    <Fact>
    Public Sub GetSnomedKeepsATypedDescriptionAndCancelGivesZero()
        Dim screen As Functional = Open(Of Functional)()
        Type(screen, "txtDescription", "Climbs stairs")
        Answer(Sub() Click(screen, "pbGetSnoMed"), _
            Sub(dialog)
                Type(dialog, "txtSearch", "walk")
                Click(dialog, "pbSearch")
                Click(dialog, "pbOK")
            End Sub)
        Assert.Equal("284545001", Find(Of Control)(screen, "txtSnoMedId").Text)
        ' A description typed before the lookup is kept, and cancelling the dialog sets the code
        ' to 0.
        Assert.Equal("Climbs stairs", Find(Of Control)(screen, "txtDescription").Text)
        Answer(Sub() Click(screen, "pbGetSnoMed"), Sub(dialog) Click(dialog, "pbCancel"))
        Assert.Equal("0", Find(Of Control)(screen, "txtSnoMedId").Text)
    End Sub

    <Fact>
    Public Sub AddNeedsDescriptionAndSnomed()
        gnCurrentPatientId = 99
        Dim screen As Functional = Open(Of Functional)()
        Type(screen, "txtDescription", "Climbs stairs")
        Assert.Equal("Please enter all information before pressing Add", Answer(Sub() Click(screen, "pbAdd")))
        Assert.False(screen.ScreenHasDataCustom)
        Type(screen, "txtSnoMedId", "284545001")
        Click(screen, "pbAdd")
        Assert.True(screen.ScreenHasDataCustom)
    End Sub

    <Fact>
    Public Sub SaveInsertsAnAddedStatusAsActiveAndAuditsIt()
        Dim screen As Functional = Open(Of Functional)()
        Type(screen, "txtDescription", "Climbs stairs")
        Type(screen, "txtSnoMedId", "284545001")
        Click(screen, "pbAdd")
        screen.SaveData()
        screen.SaveData()
        Assert.Equal({"FUNCTION|Climbs stairs|Active|2026-12-10|284545001|7"}, _
            Rows("select care_type, description, status, start_dt, snomed_ct_id, create_employee_id " & _
                 "from patient_care_additional where care_additional_id >= 10"))
        ' The audit's current value repeats the description on both sides of " - ".
        Assert.Equal({"40|1|2|3||Climbs stairs - Climbs stairs|visits|Add Functional|M|7"}, Audits)
    End Sub

    <Fact>
    Public Sub InActiveEndsASavedStatusOnTheVisitDate()
        Dim screen As Functional = Open(Of Functional)()
        AssertInActiveEndsOnTheVisitDate(screen, 4, "Walks a mile without pain", "Update Functional")
    End Sub

    <Fact>
    Public Sub ASnomedCodeThatIsNotANumberReachesTheErrorHandler()
        Dim screen As Functional = Open(Of Functional)()
        Type(screen, "txtDescription", "Climbs stairs")
        Type(screen, "txtSnoMedId", "abc")
        Click(screen, "pbAdd")
        Dim saved As Boolean = True
        ' A code that is not a number stops the save: the error handler's message quotes the text,
        ' SaveData returns False, and neither the row nor an audit is written.
        Assert.Contains("""abc""", Answer(Sub() saved = screen.SaveData()))
        Assert.False(saved)
        Assert.Empty(Rows("select * from patient_care_additional where care_additional_id = 10"))
        Assert.Empty(Audits)
    End Sub

End Class
