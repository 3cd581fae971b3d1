<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Instruction
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Instruction))
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.dtpDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.SwLabel15 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtInstruction = New Melralin.Solutions.swWindowControls.swTextBox
        Me.pbInactive = New Melralin.Solutions.swWindowControls.swButton
        Me.pbAdd = New Melralin.Solutions.swWindowControls.swButton
        Me.fgPlan = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.myDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPlan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(9, 22)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(94, 23)
        Me.SwLabel1.TabIndex = 101
        Me.SwLabel1.Text = "Instruction:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'dtpDate
        '
        Me.dtpDate.Checked = False
        Me.dtpDate.Location = New System.Drawing.Point(122, 87)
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
        Me.SwLabel15.Location = New System.Drawing.Point(9, 88)
        Me.SwLabel15.Name = "SwLabel15"
        Me.SwLabel15.Size = New System.Drawing.Size(80, 23)
        Me.SwLabel15.TabIndex = 98
        Me.SwLabel15.Text = "Date:"
        Me.SwLabel15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel15.ZControlId = 0
        '
        'txtInstruction
        '
        Me.txtInstruction.BackColor = System.Drawing.Color.White
        Me.txtInstruction.Location = New System.Drawing.Point(122, 21)
        Me.txtInstruction.MaxLength = 500
        Me.txtInstruction.Multiline = True
        Me.txtInstruction.Name = "txtInstruction"
        Me.txtInstruction.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInstruction.Size = New System.Drawing.Size(651, 60)
        Me.txtInstruction.TabIndex = 97
        Me.txtInstruction.Z_Val_FieldReference = Nothing
        Me.txtInstruction.Z_Val_MaskEdit = ""
        Me.txtInstruction.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtInstruction.Z_Val_Required = False
        Me.txtInstruction.Z_Val_ShowErrorIcon = False
        Me.txtInstruction.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NONE
        Me.txtInstruction.Z_Val_ValidText = Nothing
        Me.txtInstruction.ZColumnName = ""
        Me.txtInstruction.ZControlId = 0
        Me.txtInstruction.ZDataType = Nothing
        Me.txtInstruction.ZIsKey = False
        Me.txtInstruction.ZNotesMiscKey = False
        Me.txtInstruction.ZScreenPartId = 0
        Me.txtInstruction.ZTableName = Nothing
        '
        'pbInactive
        '
        Me.pbInactive.Location = New System.Drawing.Point(148, 160)
        Me.pbInactive.Name = "pbInactive"
        Me.pbInactive.Size = New System.Drawing.Size(104, 32)
        Me.pbInactive.TabIndex = 96
        Me.pbInactive.Text = "InActive"
        Me.pbInactive.ZControlId = 0
        '
        'pbAdd
        '
        Me.pbAdd.Location = New System.Drawing.Point(12, 160)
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
        Me.fgPlan.Location = New System.Drawing.Point(12, 198)
        Me.fgPlan.Name = "fgPlan"
        Me.fgPlan.Rows.Count = 1
        Me.fgPlan.Rows.DefaultSize = 25
        Me.fgPlan.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgPlan.Size = New System.Drawing.Size(761, 271)
        Me.fgPlan.StyleInfo = resources.GetString("fgPlan.StyleInfo")
        Me.fgPlan.TabIndex = 102
        '
        'Instruction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(862, 494)
        Me.Controls.Add(Me.fgPlan)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.SwLabel15)
        Me.Controls.Add(Me.txtInstruction)
        Me.Controls.Add(Me.pbInactive)
        Me.Controls.Add(Me.pbAdd)
        Me.Name = "Instruction"
        Me.Text = "Instruction"
        Me.Controls.SetChildIndex(Me.pbAdd, 0)
        Me.Controls.SetChildIndex(Me.pbInactive, 0)
        Me.Controls.SetChildIndex(Me.txtInstruction, 0)
        Me.Controls.SetChildIndex(Me.SwLabel15, 0)
        Me.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.fgPlan, 0)
        CType(Me.myDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPlan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents dtpDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents SwLabel15 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtInstruction As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents pbInactive As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbAdd As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents fgPlan As C1.Win.C1FlexGrid.C1FlexGrid

End Class
