''' <summary>
''' Exercises the instruction screen: the listing, the Add check, saving an added instruction as
''' Active, inactivating a saved one, and a statement that fails during the save.
''' </summary>
Public Class InstructionTests
    Inherits ScreenTest

    <Fact>
    Public Sub ListsInstructions()
        Dim screen As Instruction = Open(Of Instruction)()
        ' Columns 1, 2 and 4 hold the start date, the instruction text and the status; column 3 is
        ' not checked.
        Assert.Equal({#11/2/2026#.ToShortDateString & "|Avoid lifting heavy loads|Active"}, Shown(screen, 1, 2, 4))
        Assert.True(screen.ScreenHasDataCustom)
    End Sub

    <Fact>
    Public Sub AddNeedsTheInstruction()
        gnCurrentPatientId = 99
        Dim screen As Instruction = Open(Of Instruction)()
        Assert.Equal("Please enter all information before pressing Add", Answer(Sub() Click(screen, "pbAdd")))
        Assert.False(screen.ScreenHasDataCustom)
        Type(screen, "txtInstruction", "Ice after exercise")
        Click(screen, "pbAdd")
        Assert.True(screen.ScreenHasDataCustom)
    End Sub

    <Fact>
    Public Sub SaveInsertsAnAddedInstructionAsActiveAndAuditsIt()
        Dim screen As Instruction = Open(Of Instruction)()
        Type(screen, "txtInstruction", "Ice after exercise")
        Click(screen, "pbAdd")
        screen.SaveData()
        screen.SaveData()
        Assert.Equal({"INSTRUCT|Ice after exercise|Active|2026-12-10|7"}, _
            Rows("select care_type, description, status, start_dt, create_employee_id from patient_care_additional where care_additional_id >= 10"))
        Assert.Equal({"40|1|2|3||Ice after exercise - Ice after exercise|visits|Add Instruction|M|7"}, Audits)
    End Sub

    <Fact>
    Public Sub InActiveEndsASavedInstructionOnTheVisitDate()
        Dim screen As Instruction = Open(Of Instruction)()
        AssertInActiveEndsOnTheVisitDate(screen, 6, "Avoid lifting heavy loads", "Update Instruction")
    End Sub

    <Fact>
    Public Sub AFailingStatementReachesTheErrorHandler()
        Dim screen As Instruction = Open(Of Instruction)()
        ' Rows runs any statement, so this drops the audit table in this test's own database.
        Rows("drop table visit_audit")
        Type(screen, "txtInstruction", "Ice after exercise")
        Click(screen, "pbAdd")
        Dim saved As Boolean = True
        ' The failure reaches the error handler and SaveData returns False, yet the instruction
        ' row with id 10 is still there, so it is inserted before the audit and is not undone.
        Assert.Contains("visit_audit", Answer(Sub() saved = screen.SaveData()))
        Assert.False(saved)
        Assert.Equal({"1"}, Rows("select count(*) from patient_care_additional where care_additional_id = 10"))
    End Sub

End Class
