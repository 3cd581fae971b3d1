''' <summary>
''' Exercises the referral screen: listing doctors with their referral type, the Add check, saving
''' added referrals and removing a saved one. A referral saved with no type chosen gets a null
''' referral code.
''' </summary>
Public Class ReferralTests
    Inherits ScreenTest

    <Fact>
    Public Sub ListsDoctorsWithTheirReferralTypeAndTheChoices()
        Dim screen As Referral = Open(Of Referral)()
        ' Column 2 shows the doctor, with the referral type on a second line when one is set, and
        ' column 3 shows the reason.
        Assert.Equal({"Novak, Paul, MD" & vbCrLf & "Referral to service|MRI of the lumbar spine", "Hart, Lisa|Second opinion"}, Shown(screen, 2, 3))
        Assert.Equal({"Hart, Lisa", "Novak, Paul, MD"}, Items(screen, "cmbReferral"))
        Assert.Equal({"Referral to orthopedic surgeon", "Referral to physiotherapist", "Referral to service"}, Items(screen, "cmbReferredTo"))
        Assert.True(screen.ScreenHasDataCustom)
    End Sub

    <Fact>
    Public Sub AddNeedsDoctorAndReason()
        gnCurrentPatientId = 99
        Dim screen As Referral = Open(Of Referral)()
        Assert.Equal("Please enter all information before pressing Add", Answer(Sub() Click(screen, "pbAdd")))
        Assert.False(screen.ScreenHasDataCustom)
        Type(screen, "txtReason", "Gait training")
        ' Typing only the reason lets Add through, so loading leaves a doctor selected.
        Click(screen, "pbAdd")
        Assert.True(screen.ScreenHasDataCustom)
    End Sub

    <Fact>
    Public Sub SaveInsertsReferralsWithTheirTypeOrNone()
        Dim screen As Referral = Open(Of Referral)()
        Find(Of ComboBox)(screen, "cmbReferral").SelectedIndex = 1
        Find(Of ComboBox)(screen, "cmbReferredTo").SelectedIndex = 1
        Type(screen, "txtReason", "Gait training")
        Click(screen, "pbAdd")
        ' After the first Add the doctor list is back on its first entry and the type is cleared,
        ' so the second row gets referral_patient_id 3 and a null code.
        Type(screen, "txtReason", "Follow-up")
        Click(screen, "pbAdd")
        screen.SaveData()
        screen.SaveData()
        Assert.Equal({"10|REFERRAL|2|Gait training|2026-12-10|308470006", "11|REFERRAL|3|Follow-up|2026-12-10|null"}, _
            Rows("select care_additional_id, care_type, referral_patient_id, description, start_dt, referral_code " & _
                 "from patient_care_additional where care_additional_id >= 10 order by care_additional_id"))
        Assert.Equal({"40|1|2|3||Novak, Paul, MD" & vbCrLf & "Referral to physiotherapist - Gait training|visits|Add Referral|M|7", _
                      "40|1|2|3||Hart, Lisa - Follow-up|visits|Add Referral|M|7"}, Audits)
    End Sub

    <Fact>
    Public Sub RemoveDeletesASavedReferral()
        Dim screen As Referral = Open(Of Referral)()
        ' Grid row 2 is the second listed referral, the seeded row with id 8.
        Grid(screen).Row = 2
        Click(screen, "pbRemove")
        screen.SaveData()
        Assert.Empty(Rows("select * from patient_care_additional where care_additional_id = 8"))
        Assert.Equal({"40|1|2|3|Hart, Lisa - Second opinion||visits|Remove Referral|M|7"}, Audits)
    End Sub

End Class
