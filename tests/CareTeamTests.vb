Imports Melralin.Solutions.swfrmWfStandard

''' <summary>
''' Runs every fact of ProviderOfficeTests on the Care Team screen, with its care type, audit name
''' and seeded row.
''' </summary>
Public Class CareTeamTests
    Inherits ProviderOfficeTests(Of CareTeam)

    Public Sub New()
        MyBase.New("CARETEAM", "Care Team", 3, #10/5/2026#, "John Miller", "Main Street Clinic, 12 Main Street")
    End Sub

End Class

''' <summary>
''' Runs the same facts on the Future appointment screen, whose seeded row has id 5.
''' </summary>
Public Class FutureTests
    Inherits ProviderOfficeTests(Of Future)

    Public Sub New()
        MyBase.New("FUTURE", "Future Appointment", 5, #12/30/2026#, "Sara Quinn", "Riverside Office, 4 River Road")
    End Sub

End Class

''' <summary>
''' Care Team and Future appointments: rows of a provider and an office, added and removed.
''' </summary>
Public MustInherit Class ProviderOfficeTests(Of T As {swfrmWfStandard, New})
    Inherits ScreenTest

    ''' <summary>
    ''' These fields hold the care type and audit name the screen writes, and the seeded row's id,
    ''' date, provider and office as the grid shows them, all set once by the subclass constructor.
    ''' </summary>
    Private ReadOnly mCareType As String
    Private ReadOnly mAuditName As String
    Private ReadOnly mSeededId As Integer
    Private ReadOnly mSeededDate As Date
    Private ReadOnly mSeededProvider As String
    Private ReadOnly mSeededOffice As String

    Protected Sub New(ByVal careType As String, ByVal auditName As String, ByVal seededId As Integer, _
            ByVal seededDate As Date, ByVal seededProvider As String, ByVal seededOffice As String)
        mCareType = careType
        mAuditName = auditName
        mSeededId = seededId
        mSeededDate = seededDate
        mSeededProvider = seededProvider
        mSeededOffice = seededOffice
    End Sub

    <Fact>
    Public Sub ListsProvidersAndOfficesByName()
        Dim screen As T = Open(Of T)()
        ' Only the seeded row is listed, while the provider combo shows names as last name, comma,
        ' first name.
        Assert.Equal({mSeededDate.ToShortDateString & "|" & mSeededProvider & "|" & mSeededOffice}, Shown(screen, 1, 2, 3))
        Assert.Equal({"Miller, John", "Quinn, Sara"}, Items(screen, "cmbProvider"))
        Assert.Equal({"Main Street Clinic, 12 Main Street", "Riverside Office, 4 River Road"}, Items(screen, "cmbOffice"))
    End Sub

    <Fact>
    Public Sub AddNeedsProviderAndOffice()
        Dim screen As T = Open(Of T)()
        ' Clearing only the office is enough to block Add, and the grid keeps its one seeded row.
        Find(Of ComboBox)(screen, "cmbOffice").SelectedIndex = -1
        Assert.Equal("Please enter all information before pressing Add", Answer(Sub() Click(screen, "pbAdd")))
        Assert.Equal(1, Shown(screen, 0).Count)
    End Sub

    <Fact>
    Public Sub SaveInsertsAnAddedRowWithItsIds()
        Dim screen As T = Open(Of T)()
        ' Index 1 picks the second entry of each combo, which is saved as provider_id 2 and
        ' office_id 2; the audit's current value joins the two combo texts with " - ".
        Find(Of ComboBox)(screen, "cmbProvider").SelectedIndex = 1
        Find(Of ComboBox)(screen, "cmbOffice").SelectedIndex = 1
        Click(screen, "pbAdd")
        screen.SaveData()
        screen.SaveData()
        Assert.Equal({mCareType & "|2|2|2026-12-10|7"}, _
            Rows("select care_type, provider_id, office_id, start_dt, create_employee_id from patient_care_additional where care_additional_id >= 10"))
        Assert.Equal({"40|1|2|3||Quinn, Sara - Riverside Office, 4 River Road|visits|Add " & mAuditName & "|M|7"}, Audits)
    End Sub

    <Fact>
    Public Sub RemoveDeletesASavedRow()
        Dim screen As T = Open(Of T)()
        ' Row 1 is the seeded row. After removal it no longer counts among the visible rows, and
        ' the save deletes it by id, auditing its old text as the original value.
        Grid(screen).Row = 1
        Click(screen, "pbRemove")
        Assert.Empty(Shown(screen, 0))
        screen.SaveData()
        Assert.Empty(Rows("select * from patient_care_additional where care_additional_id = " & mSeededId))
        Assert.Equal({"40|1|2|3|" & mSeededProvider & " - " & mSeededOffice & "||visits|Remove " & mAuditName & "|M|7"}, Audits)
    End Sub

    <Fact>
    Public Sub ARowAddedAndRemovedBeforeSaveWritesNothing()
        Dim screen As T = Open(Of T)()
        ' Add goes through without any pick, so loading leaves both combos with a selection; the
        ' new row is grid row 2, and removing it before the save writes no row and no audit.
        Click(screen, "pbAdd")
        Grid(screen).Row = 2
        Click(screen, "pbRemove")
        screen.SaveData()
        Assert.Equal({"1"}, Rows("select count(*) from patient_care_additional where care_type = '" & mCareType & "'"))
        Assert.Empty(Audits)
    End Sub

    <Fact>
    Public Sub HasDataOnceARowIsAdded()
        ' Set before Open, overriding the patient 1 of the base constructor, so the screen loads
        ' with an empty list.
        gnCurrentPatientId = 99
        Dim screen As T = Open(Of T)()
        Assert.False(screen.ScreenHasDataCustom)
        Click(screen, "pbAdd")
        Assert.True(screen.ScreenHasDataCustom)
    End Sub

End Class
