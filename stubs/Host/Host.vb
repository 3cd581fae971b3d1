' Stand-in for the host program: the short example that does its part to start one screen.
' Usage: Host.exe SCREEN [PATIENT] [--db FILE] [--port N]
Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swfrmWfStandard
Imports melralin.solutions.chirowrite.examadditional

''' <summary>
''' TakeOption removes --db and --port with their values first, leaving the screen name and an
''' optional patient number (default 1). Main seeds the database if it is absent, starts the server,
''' points gDBConnection1 at its port and loads the screen. The window closes only when Save's
''' SaveData succeeds.
''' </summary>
Module Host

    Function Main(ByVal args As String()) As Integer
        Dim options As New List(Of String)(args)
        Dim databaseFile As String = TakeOption(options, "--db", "exam.db")
        Dim port As Integer = CInt(TakeOption(options, "--port", "0"))
        Dim screens As String() = {"careplan", "careteam", "functional", "future", "instruction", "referral"}
        If options.Count = 0 OrElse Array.IndexOf(screens, options(0).ToLowerInvariant) < 0 Then
            Console.WriteLine("Name one screen: CarePlan, CareTeam, Functional, Future, Instruction or Referral.")
            Return 1
        End If

        If Not IO.File.Exists(databaseFile) Then SqlServerStandIn.CreateDatabase(databaseFile)
        Dim server As New SqlServerStandIn(databaseFile)
        port = server.Start(port)
        gDBConnection1 = "Data Source=127.0.0.1," & port & ";User ID=host;Password=host;Encrypt=false"
        gnCurrentPatientId = If(options.Count > 1, CInt(options(1)), 1)
        gCurrentVisitDate = Today
        gnEmployeeId = 1
        gnCurrentCaseId = 1
        gnCurrentVisitId = 1

        Dim screen As swfrmWfStandard = NewScreen(options(0))
        screen.ZScreenId = 1
        screen.LoadComplete(False)
        Console.WriteLine("Screen has data after load: " & screen.ScreenHasDataCustom())

        Dim window As New Form
        Dim save As New Button
        save.Text = "Save"
        save.Dock = DockStyle.Top
        screen.TopLevel = False
        screen.FormBorderStyle = FormBorderStyle.None
        screen.Dock = DockStyle.Fill
        window.Text = screen.Text
        window.ClientSize = New Size(screen.ClientSize.Width, screen.ClientSize.Height + save.Height)
        window.Controls.Add(screen)
        window.Controls.Add(save)
        AddHandler save.Click, Sub()
                                   If Not screen.SaveData() Then
                                       Console.WriteLine("Save failed: the screen stays open.")
                                       Return
                                   End If
                                   Console.WriteLine("Screen has data after save: " & screen.ScreenHasDataCustom())
                                   window.Close()
                               End Sub
        screen.Show()
        Application.Run(window)
        server.Stop()
        Return 0
    End Function

    Private Function NewScreen(ByVal name As String) As swfrmWfStandard
        Select Case name.ToLowerInvariant
            Case "careplan" : Return New CarePlan
            Case "careteam" : Return New CareTeam
            Case "functional" : Return New Functional
            Case "future" : Return New Future
            Case "instruction" : Return New Instruction
            Case Else : Return New Referral
        End Select
    End Function

    Private Function TakeOption(ByVal options As List(Of String), ByVal name As String, ByVal fallback As String) As String
        Dim at As Integer = options.IndexOf(name)
        If at < 0 OrElse at + 1 >= options.Count Then Return fallback
        Dim value As String = options(at + 1)
        options.RemoveRange(at, 2)
        Return value
    End Function

End Module
