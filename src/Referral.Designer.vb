Imports melralin.Solutions.swWindowControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Referral
    Inherits melralin.Solutions.swfrmWfStandard.swfrmWfStandard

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Referral))
        Me.cmbReferral = New melralin.Solutions.swWindowControls.swComboBox()
        Me.SwLabel13 = New melralin.Solutions.swWindowControls.swLabel()
        Me.dtpDate = New melralin.Solutions.swWindowControls.swDateTimePicker()
        Me.SwLabel15 = New melralin.Solutions.swWindowControls.swLabel()
        Me.pbRemove = New melralin.Solutions.swWindowControls.swButton()
        Me.pbAdd = New melralin.Solutions.swWindowControls.swButton()
        Me.SwLabel1 = New melralin.Solutions.swWindowControls.swLabel()
        Me.txtReason = New melralin.Solutions.swWindowControls.swTextBox()
        Me.fgPlan = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmbReferredTo = New melralin.Solutions.swWindowControls.swComboBox()
        Me.SwLabel17 = New melralin.Solutions.swWindowControls.swLabel()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPlan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbReferral
        '
        Me.cmbReferral.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReferral.Location = New System.Drawing.Point(122, 17)
        Me.cmbReferral.Name = "cmbReferral"
        Me.cmbReferral.Size = New System.Drawing.Size(496, 26)
        Me.cmbReferral.TabIndex = 115
        Me.cmbReferral.ZColumnName = ""
        Me.cmbReferral.ZComboBoxId = 5
        Me.cmbReferral.ZControlId = 0
        Me.cmbReferral.ZDataType = "Number"
        Me.cmbReferral.ZIsKey = False
        Me.cmbReferral.ZTableName = Nothing
        '
        'SwLabel13
        '
        Me.SwLabel13.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel13.Location = New System.Drawing.Point(9, 17)
        Me.SwLabel13.Name = "SwLabel13"
        Me.SwLabel13.Size = New System.Drawing.Size(100, 24)
        Me.SwLabel13.TabIndex = 114
        Me.SwLabel13.Text = "Referral:"
        Me.SwLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel13.ZControlId = 0
        '
        'dtpDate
        '
        Me.dtpDate.Checked = False
        Me.dtpDate.Location = New System.Drawing.Point(122, 81)
        Me.dtpDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(304, 24)
        Me.dtpDate.TabIndex = 113
        Me.dtpDate.ZColumnName = ""
        Me.dtpDate.ZControlId = 0
        Me.dtpDate.ZIsKey = False
        Me.dtpDate.ZTableName = Nothing
        '
        'SwLabel15
        '
        Me.SwLabel15.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel15.Location = New System.Drawing.Point(9, 82)
        Me.SwLabel15.Name = "SwLabel15"
        Me.SwLabel15.Size = New System.Drawing.Size(80, 23)
        Me.SwLabel15.TabIndex = 112
        Me.SwLabel15.Text = "Date:"
        Me.SwLabel15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel15.ZControlId = 0
        '
        'pbRemove
        '
        Me.pbRemove.Location = New System.Drawing.Point(151, 160)
        Me.pbRemove.Name = "pbRemove"
        Me.pbRemove.Size = New System.Drawing.Size(104, 32)
        Me.pbRemove.TabIndex = 111
        Me.pbRemove.Text = "InActive"
        Me.pbRemove.ZControlId = 0
        '
        'pbAdd
        '
        Me.pbAdd.Location = New System.Drawing.Point(15, 160)
        Me.pbAdd.Name = "pbAdd"
        Me.pbAdd.Size = New System.Drawing.Size(104, 32)
        Me.pbAdd.TabIndex = 110
        Me.pbAdd.Text = "Add"
        Me.pbAdd.ZControlId = 0
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(9, 52)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(94, 23)
        Me.SwLabel1.TabIndex = 117
        Me.SwLabel1.Text = "Reason:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'txtReason
        '
        Me.txtReason.BackColor = System.Drawing.Color.White
        Me.txtReason.Location = New System.Drawing.Point(122, 51)
        Me.txtReason.MaxLength = 500
        Me.txtReason.Name = "txtReason"
        Me.txtReason.Size = New System.Drawing.Size(496, 24)
        Me.txtReason.TabIndex = 116
        Me.txtReason.Z_Val_FieldReference = Nothing
        Me.txtReason.Z_Val_MaskEdit = ""
        Me.txtReason.Z_Val_RegExPattern = melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.Custom
        Me.txtReason.Z_Val_Required = False
        Me.txtReason.Z_Val_ShowErrorIcon = False
        Me.txtReason.Z_Val_ValidationMode = melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtReason.Z_Val_ValidText = Nothing
        Me.txtReason.ZColumnName = ""
        Me.txtReason.ZControlId = 0
        Me.txtReason.ZDataType = Nothing
        Me.txtReason.ZIsKey = False
        Me.txtReason.ZNotesMiscKey = False
        Me.txtReason.ZScreenPartId = 0
        Me.txtReason.ZTableName = Nothing
        '
        'fgPlan
        '
        Me.fgPlan.AllowEditing = False
        Me.fgPlan.ColumnInfo = resources.GetString("fgPlan.ColumnInfo")
        Me.fgPlan.ExtendLastCol = True
        Me.fgPlan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgPlan.Location = New System.Drawing.Point(15, 198)
        Me.fgPlan.Name = "fgPlan"
        Me.fgPlan.Rows.Count = 1
        Me.fgPlan.Rows.DefaultSize = 25
        Me.fgPlan.Size = New System.Drawing.Size(839, 271)
        Me.fgPlan.StyleInfo = resources.GetString("fgPlan.StyleInfo")
        Me.fgPlan.TabIndex = 118
        '
        'cmbReferredTo
        '
        Me.cmbReferredTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReferredTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReferredTo.Location = New System.Drawing.Point(122, 111)
        Me.cmbReferredTo.Name = "cmbReferredTo"
        Me.cmbReferredTo.Size = New System.Drawing.Size(732, 33)
        Me.cmbReferredTo.TabIndex = 120
        Me.cmbReferredTo.ZColumnName = ""
        Me.cmbReferredTo.ZComboBoxId = 64
        Me.cmbReferredTo.ZControlId = 0
        Me.cmbReferredTo.ZDataType = Nothing
        Me.cmbReferredTo.ZIsKey = False
        Me.cmbReferredTo.ZTableName = Nothing
        '
        'SwLabel17
        '
        Me.SwLabel17.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel17.Location = New System.Drawing.Point(9, 117)
        Me.SwLabel17.Name = "SwLabel17"
        Me.SwLabel17.Size = New System.Drawing.Size(116, 23)
        Me.SwLabel17.TabIndex = 119
        Me.SwLabel17.Text = "Referral Type:"
        Me.SwLabel17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel17.ZControlId = 0
        '
        'Referral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(898, 492)
        Me.Controls.Add(Me.cmbReferredTo)
        Me.Controls.Add(Me.SwLabel17)
        Me.Controls.Add(Me.fgPlan)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.txtReason)
        Me.Controls.Add(Me.cmbReferral)
        Me.Controls.Add(Me.SwLabel13)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.SwLabel15)
        Me.Controls.Add(Me.pbRemove)
        Me.Controls.Add(Me.pbAdd)
        Me.Name = "Referral"
        Me.Text = "Referral"
        Me.Controls.SetChildIndex(Me.pbAdd, 0)
        Me.Controls.SetChildIndex(Me.pbRemove, 0)
        Me.Controls.SetChildIndex(Me.SwLabel15, 0)
        Me.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.Controls.SetChildIndex(Me.SwLabel13, 0)
        Me.Controls.SetChildIndex(Me.cmbReferral, 0)
        Me.Controls.SetChildIndex(Me.txtReason, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.fgPlan, 0)
        Me.Controls.SetChildIndex(Me.SwLabel17, 0)
        Me.Controls.SetChildIndex(Me.cmbReferredTo, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPlan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbReferral As melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel13 As melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents dtpDate As melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents SwLabel15 As melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbRemove As melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbAdd As melralin.Solutions.swWindowControls.swButton
    Friend WithEvents SwLabel1 As melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtReason As melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents fgPlan As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmbReferredTo As melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel17 As melralin.Solutions.swWindowControls.swLabel
End Class
