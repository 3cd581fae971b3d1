<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CarePlan
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CarePlan))
        Me.pbGetSnoMed = New Melralin.Solutions.swWindowControls.swButton
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtSnoMedId = New Melralin.Solutions.swWindowControls.swTextBox
        Me.dtpDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.SwLabel15 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pbInactive = New Melralin.Solutions.swWindowControls.swButton
        Me.pbAdd = New Melralin.Solutions.swWindowControls.swButton
        Me.fgPlan = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtInstructions = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtGoal = New Melralin.Solutions.swWindowControls.swTextBox
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPlan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbGetSnoMed
        '
        Me.pbGetSnoMed.Location = New System.Drawing.Point(432, 18)
        Me.pbGetSnoMed.Name = "pbGetSnoMed"
        Me.pbGetSnoMed.Size = New System.Drawing.Size(118, 24)
        Me.pbGetSnoMed.TabIndex = 103
        Me.pbGetSnoMed.Text = "Get SNOMED"
        Me.pbGetSnoMed.ZControlId = 0
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(9, 18)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(94, 23)
        Me.SwLabel2.TabIndex = 102
        Me.SwLabel2.Text = "SnoMed:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = 0
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(9, 48)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(94, 23)
        Me.SwLabel1.TabIndex = 101
        Me.SwLabel1.Text = "Goal:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'txtSnoMedId
        '
        Me.txtSnoMedId.BackColor = System.Drawing.Color.White
        Me.txtSnoMedId.Location = New System.Drawing.Point(122, 17)
        Me.txtSnoMedId.MaxLength = 18
        Me.txtSnoMedId.Name = "txtSnoMedId"
        Me.txtSnoMedId.Size = New System.Drawing.Size(304, 24)
        Me.txtSnoMedId.TabIndex = 100
        Me.txtSnoMedId.Z_Val_FieldReference = Nothing
        Me.txtSnoMedId.Z_Val_MaskEdit = ""
        Me.txtSnoMedId.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.All
        Me.txtSnoMedId.Z_Val_Required = False
        Me.txtSnoMedId.Z_Val_ShowErrorIcon = False
        Me.txtSnoMedId.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.EventBased
        Me.txtSnoMedId.Z_Val_ValidText = Nothing
        Me.txtSnoMedId.ZColumnName = ""
        Me.txtSnoMedId.ZControlId = 0
        Me.txtSnoMedId.ZDataType = Nothing
        Me.txtSnoMedId.ZIsKey = False
        Me.txtSnoMedId.ZNotesMiscKey = False
        Me.txtSnoMedId.ZScreenPartId = 0
        Me.txtSnoMedId.ZTableName = Nothing
        '
        'dtpDate
        '
        Me.dtpDate.Checked = False
        Me.dtpDate.Location = New System.Drawing.Point(122, 107)
        Me.dtpDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(304, 24)
        Me.dtpDate.TabIndex = 99
        Me.dtpDate.ZColumnName = ""
        Me.dtpDate.ZControlId = 0
        Me.dtpDate.ZIsKey = False
        Me.dtpDate.ZTableName = Nothing
        '
        'SwLabel15
        '
        Me.SwLabel15.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel15.Location = New System.Drawing.Point(9, 108)
        Me.SwLabel15.Name = "SwLabel15"
        Me.SwLabel15.Size = New System.Drawing.Size(80, 23)
        Me.SwLabel15.TabIndex = 98
        Me.SwLabel15.Text = "Date:"
        Me.SwLabel15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel15.ZControlId = 0
        '
        'pbInactive
        '
        Me.pbInactive.Location = New System.Drawing.Point(151, 142)
        Me.pbInactive.Name = "pbInactive"
        Me.pbInactive.Size = New System.Drawing.Size(104, 32)
        Me.pbInactive.TabIndex = 96
        Me.pbInactive.Text = "InActive"
        Me.pbInactive.ZControlId = 0
        '
        'pbAdd
        '
        Me.pbAdd.Location = New System.Drawing.Point(15, 142)
        Me.pbAdd.Name = "pbAdd"
        Me.pbAdd.Size = New System.Drawing.Size(104, 32)
        Me.pbAdd.TabIndex = 95
        Me.pbAdd.Text = "Add"
        Me.pbAdd.ZControlId = 0
        '
        'fgPlan
        '
        Me.fgPlan.AllowEditing = False
        Me.fgPlan.ColumnInfo = resources.GetString("fgPlan.ColumnInfo")
        Me.fgPlan.ExtendLastCol = True
        Me.fgPlan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgPlan.Location = New System.Drawing.Point(12, 180)
        Me.fgPlan.Name = "fgPlan"
        Me.fgPlan.Rows.Count = 1
        Me.fgPlan.Rows.DefaultSize = 25
        Me.fgPlan.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgPlan.Size = New System.Drawing.Size(761, 271)
        Me.fgPlan.StyleInfo = resources.GetString("fgPlan.StyleInfo")
        Me.fgPlan.TabIndex = 94
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(9, 78)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(94, 23)
        Me.SwLabel3.TabIndex = 105
        Me.SwLabel3.Text = "Instructions:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = 0
        '
        'txtInstructions
        '
        Me.txtInstructions.BackColor = System.Drawing.Color.White
        Me.txtInstructions.Location = New System.Drawing.Point(122, 77)
        Me.txtInstructions.MaxLength = 200
        Me.txtInstructions.Name = "txtInstructions"
        Me.txtInstructions.Size = New System.Drawing.Size(428, 24)
        Me.txtInstructions.TabIndex = 104
        Me.txtInstructions.Z_Val_FieldReference = Nothing
        Me.txtInstructions.Z_Val_MaskEdit = ""
        Me.txtInstructions.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.All
        Me.txtInstructions.Z_Val_Required = False
        Me.txtInstructions.Z_Val_ShowErrorIcon = False
        Me.txtInstructions.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.EventBased
        Me.txtInstructions.Z_Val_ValidText = Nothing
        Me.txtInstructions.ZColumnName = ""
        Me.txtInstructions.ZControlId = 0
        Me.txtInstructions.ZDataType = Nothing
        Me.txtInstructions.ZIsKey = False
        Me.txtInstructions.ZNotesMiscKey = False
        Me.txtInstructions.ZScreenPartId = 0
        Me.txtInstructions.ZTableName = Nothing
        '
        'txtGoal
        '
        Me.txtGoal.BackColor = System.Drawing.Color.White
        Me.txtGoal.Location = New System.Drawing.Point(122, 47)
        Me.txtGoal.MaxLength = 60
        Me.txtGoal.Name = "txtGoal"
        Me.txtGoal.Size = New System.Drawing.Size(428, 24)
        Me.txtGoal.TabIndex = 97
        Me.txtGoal.Z_Val_FieldReference = Nothing
        Me.txtGoal.Z_Val_MaskEdit = ""
        Me.txtGoal.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.All
        Me.txtGoal.Z_Val_Required = False
        Me.txtGoal.Z_Val_ShowErrorIcon = False
        Me.txtGoal.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.EventBased
        Me.txtGoal.Z_Val_ValidText = Nothing
        Me.txtGoal.ZColumnName = ""
        Me.txtGoal.ZControlId = 0
        Me.txtGoal.ZDataType = Nothing
        Me.txtGoal.ZIsKey = False
        Me.txtGoal.ZNotesMiscKey = False
        Me.txtGoal.ZScreenPartId = 0
        Me.txtGoal.ZTableName = Nothing
        '
        'CarePlan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(941, 500)
        Me.Controls.Add(Me.SwLabel3)
        Me.Controls.Add(Me.txtInstructions)
        Me.Controls.Add(Me.pbGetSnoMed)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.txtSnoMedId)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.SwLabel15)
        Me.Controls.Add(Me.txtGoal)
        Me.Controls.Add(Me.pbInactive)
        Me.Controls.Add(Me.pbAdd)
        Me.Controls.Add(Me.fgPlan)
        Me.Name = "CarePlan"
        Me.Text = "CarePlan"
        Me.Controls.SetChildIndex(Me.fgPlan, 0)
        Me.Controls.SetChildIndex(Me.pbAdd, 0)
        Me.Controls.SetChildIndex(Me.pbInactive, 0)
        Me.Controls.SetChildIndex(Me.txtGoal, 0)
        Me.Controls.SetChildIndex(Me.SwLabel15, 0)
        Me.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.Controls.SetChildIndex(Me.txtSnoMedId, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.pbGetSnoMed, 0)
        Me.Controls.SetChildIndex(Me.txtInstructions, 0)
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPlan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbGetSnoMed As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtSnoMedId As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents dtpDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents SwLabel15 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbInactive As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbAdd As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents fgPlan As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents SwLabel3 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtInstructions As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtGoal As Melralin.Solutions.swWindowControls.swTextBox
End Class
