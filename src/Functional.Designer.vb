<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Functional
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Functional))
        Me.pbInactive = New Melralin.Solutions.swWindowControls.swButton
        Me.pbAdd = New Melralin.Solutions.swWindowControls.swButton
        Me.txtDescription = New Melralin.Solutions.swWindowControls.swTextBox
        Me.dtpDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.SwLabel15 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtSnoMedId = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pbGetSnoMed = New Melralin.Solutions.swWindowControls.swButton
        Me.fgPlan = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPlan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbInactive
        '
        Me.pbInactive.Location = New System.Drawing.Point(151, 141)
        Me.pbInactive.Name = "pbInactive"
        Me.pbInactive.Size = New System.Drawing.Size(104, 32)
        Me.pbInactive.TabIndex = 29
        Me.pbInactive.Text = "InActive"
        Me.pbInactive.ZControlId = 0
        '
        'pbAdd
        '
        Me.pbAdd.Location = New System.Drawing.Point(15, 141)
        Me.pbAdd.Name = "pbAdd"
        Me.pbAdd.Size = New System.Drawing.Size(104, 32)
        Me.pbAdd.TabIndex = 28
        Me.pbAdd.Text = "Add"
        Me.pbAdd.ZControlId = 0
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.White
        Me.txtDescription.Location = New System.Drawing.Point(122, 46)
        Me.txtDescription.MaxLength = 30
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(304, 24)
        Me.txtDescription.TabIndex = 30
        Me.txtDescription.Z_Val_FieldReference = Nothing
        Me.txtDescription.Z_Val_MaskEdit = ""
        Me.txtDescription.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtDescription.Z_Val_Required = False
        Me.txtDescription.Z_Val_ShowErrorIcon = False
        Me.txtDescription.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtDescription.Z_Val_ValidText = Nothing
        Me.txtDescription.ZColumnName = ""
        Me.txtDescription.ZControlId = 0
        Me.txtDescription.ZDataType = Nothing
        Me.txtDescription.ZIsKey = False
        Me.txtDescription.ZNotesMiscKey = False
        Me.txtDescription.ZScreenPartId = 0
        Me.txtDescription.ZTableName = Nothing
        '
        'dtpDate
        '
        Me.dtpDate.Checked = False
        Me.dtpDate.Location = New System.Drawing.Point(122, 76)
        Me.dtpDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(304, 24)
        Me.dtpDate.TabIndex = 32
        Me.dtpDate.ZColumnName = ""
        Me.dtpDate.ZControlId = 0
        Me.dtpDate.ZIsKey = False
        Me.dtpDate.ZTableName = Nothing
        '
        'SwLabel15
        '
        Me.SwLabel15.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel15.Location = New System.Drawing.Point(9, 77)
        Me.SwLabel15.Name = "SwLabel15"
        Me.SwLabel15.Size = New System.Drawing.Size(80, 23)
        Me.SwLabel15.TabIndex = 31
        Me.SwLabel15.Text = "Date:"
        Me.SwLabel15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel15.ZControlId = 0
        '
        'txtSnoMedId
        '
        Me.txtSnoMedId.BackColor = System.Drawing.Color.White
        Me.txtSnoMedId.Location = New System.Drawing.Point(122, 16)
        Me.txtSnoMedId.MaxLength = 30
        Me.txtSnoMedId.Name = "txtSnoMedId"
        Me.txtSnoMedId.Size = New System.Drawing.Size(304, 24)
        Me.txtSnoMedId.TabIndex = 33
        Me.txtSnoMedId.Z_Val_FieldReference = Nothing
        Me.txtSnoMedId.Z_Val_MaskEdit = ""
        Me.txtSnoMedId.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtSnoMedId.Z_Val_Required = False
        Me.txtSnoMedId.Z_Val_ShowErrorIcon = False
        Me.txtSnoMedId.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtSnoMedId.Z_Val_ValidText = Nothing
        Me.txtSnoMedId.ZColumnName = ""
        Me.txtSnoMedId.ZControlId = 0
        Me.txtSnoMedId.ZDataType = Nothing
        Me.txtSnoMedId.ZIsKey = False
        Me.txtSnoMedId.ZNotesMiscKey = False
        Me.txtSnoMedId.ZScreenPartId = 0
        Me.txtSnoMedId.ZTableName = Nothing
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(9, 47)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(94, 23)
        Me.SwLabel1.TabIndex = 34
        Me.SwLabel1.Text = "Description:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(9, 17)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(94, 23)
        Me.SwLabel2.TabIndex = 35
        Me.SwLabel2.Text = "SnoMed:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = 0
        '
        'pbGetSnoMed
        '
        Me.pbGetSnoMed.Location = New System.Drawing.Point(432, 17)
        Me.pbGetSnoMed.Name = "pbGetSnoMed"
        Me.pbGetSnoMed.Size = New System.Drawing.Size(118, 24)
        Me.pbGetSnoMed.TabIndex = 93
        Me.pbGetSnoMed.Text = "Get SNOMED"
        Me.pbGetSnoMed.ZControlId = 0
        '
        'fgPlan
        '
        Me.fgPlan.AllowEditing = False
        Me.fgPlan.ColumnInfo = resources.GetString("fgPlan.ColumnInfo")
        Me.fgPlan.ExtendLastCol = True
        Me.fgPlan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgPlan.Location = New System.Drawing.Point(12, 179)
        Me.fgPlan.Name = "fgPlan"
        Me.fgPlan.Rows.Count = 1
        Me.fgPlan.Rows.DefaultSize = 25
        Me.fgPlan.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgPlan.Size = New System.Drawing.Size(761, 271)
        Me.fgPlan.StyleInfo = resources.GetString("fgPlan.StyleInfo")
        Me.fgPlan.TabIndex = 95
        '
        'Functional
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(789, 464)
        Me.Controls.Add(Me.fgPlan)
        Me.Controls.Add(Me.pbGetSnoMed)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.txtSnoMedId)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.SwLabel15)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.pbInactive)
        Me.Controls.Add(Me.pbAdd)
        Me.Name = "Functional"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.pbAdd, 0)
        Me.Controls.SetChildIndex(Me.pbInactive, 0)
        Me.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.Controls.SetChildIndex(Me.SwLabel15, 0)
        Me.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.Controls.SetChildIndex(Me.txtSnoMedId, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.pbGetSnoMed, 0)
        Me.Controls.SetChildIndex(Me.fgPlan, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPlan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbInactive As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbAdd As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents txtDescription As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents dtpDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents SwLabel15 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtSnoMedId As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbGetSnoMed As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents fgPlan As C1.Win.C1FlexGrid.C1FlexGrid
End Class
