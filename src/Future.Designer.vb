<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Future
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Future))
        Me.dtpDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.SwLabel15 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pbRemove = New Melralin.Solutions.swWindowControls.swButton
        Me.pbAdd = New Melralin.Solutions.swWindowControls.swButton
        Me.cmbOffice = New Melralin.Solutions.swWindowControls.swComboBox
        Me.cmbProvider = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel13 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel14 = New Melralin.Solutions.swWindowControls.swLabel
        Me.fgPlan = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPlan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtpDate
        '
        Me.dtpDate.Checked = False
        Me.dtpDate.Location = New System.Drawing.Point(122, 76)
        Me.dtpDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(304, 24)
        Me.dtpDate.TabIndex = 104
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
        Me.SwLabel15.TabIndex = 103
        Me.SwLabel15.Text = "Date:"
        Me.SwLabel15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel15.ZControlId = 0
        '
        'pbRemove
        '
        Me.pbRemove.Location = New System.Drawing.Point(151, 168)
        Me.pbRemove.Name = "pbRemove"
        Me.pbRemove.Size = New System.Drawing.Size(104, 32)
        Me.pbRemove.TabIndex = 102
        Me.pbRemove.Text = "Remove"
        Me.pbRemove.ZControlId = 0
        '
        'pbAdd
        '
        Me.pbAdd.Location = New System.Drawing.Point(15, 168)
        Me.pbAdd.Name = "pbAdd"
        Me.pbAdd.Size = New System.Drawing.Size(104, 32)
        Me.pbAdd.TabIndex = 101
        Me.pbAdd.Text = "Add"
        Me.pbAdd.ZControlId = 0
        '
        'cmbOffice
        '
        Me.cmbOffice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOffice.Location = New System.Drawing.Point(122, 44)
        Me.cmbOffice.Name = "cmbOffice"
        Me.cmbOffice.Size = New System.Drawing.Size(496, 26)
        Me.cmbOffice.TabIndex = 106
        Me.cmbOffice.ZColumnName = ""
        Me.cmbOffice.ZComboBoxId = 6
        Me.cmbOffice.ZControlId = 0
        Me.cmbOffice.ZDataType = "Number"
        Me.cmbOffice.ZIsKey = False
        Me.cmbOffice.ZTableName = Nothing
        '
        'cmbProvider
        '
        Me.cmbProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProvider.Location = New System.Drawing.Point(122, 12)
        Me.cmbProvider.Name = "cmbProvider"
        Me.cmbProvider.Size = New System.Drawing.Size(496, 26)
        Me.cmbProvider.TabIndex = 108
        Me.cmbProvider.ZColumnName = ""
        Me.cmbProvider.ZComboBoxId = 5
        Me.cmbProvider.ZControlId = 0
        Me.cmbProvider.ZDataType = "Number"
        Me.cmbProvider.ZIsKey = False
        Me.cmbProvider.ZTableName = Nothing
        '
        'SwLabel13
        '
        Me.SwLabel13.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel13.Location = New System.Drawing.Point(9, 12)
        Me.SwLabel13.Name = "SwLabel13"
        Me.SwLabel13.Size = New System.Drawing.Size(100, 24)
        Me.SwLabel13.TabIndex = 107
        Me.SwLabel13.Text = "Provider:"
        Me.SwLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel13.ZControlId = 0
        '
        'SwLabel14
        '
        Me.SwLabel14.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel14.Location = New System.Drawing.Point(9, 44)
        Me.SwLabel14.Name = "SwLabel14"
        Me.SwLabel14.Size = New System.Drawing.Size(100, 23)
        Me.SwLabel14.TabIndex = 105
        Me.SwLabel14.Text = "Office:"
        Me.SwLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel14.ZControlId = 0
        '
        'fgPlan
        '
        Me.fgPlan.AllowEditing = False
        Me.fgPlan.ColumnInfo = resources.GetString("fgPlan.ColumnInfo")
        Me.fgPlan.ExtendLastCol = True
        Me.fgPlan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgPlan.Location = New System.Drawing.Point(15, 206)
        Me.fgPlan.Name = "fgPlan"
        Me.fgPlan.Rows.Count = 1
        Me.fgPlan.Rows.DefaultSize = 25
        Me.fgPlan.Size = New System.Drawing.Size(839, 271)
        Me.fgPlan.StyleInfo = resources.GetString("fgPlan.StyleInfo")
        Me.fgPlan.TabIndex = 110
        '
        'Future
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(929, 491)
        Me.Controls.Add(Me.fgPlan)
        Me.Controls.Add(Me.cmbOffice)
        Me.Controls.Add(Me.cmbProvider)
        Me.Controls.Add(Me.SwLabel13)
        Me.Controls.Add(Me.SwLabel14)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.SwLabel15)
        Me.Controls.Add(Me.pbRemove)
        Me.Controls.Add(Me.pbAdd)
        Me.Name = "Future"
        Me.Text = "Future"
        Me.Controls.SetChildIndex(Me.pbAdd, 0)
        Me.Controls.SetChildIndex(Me.pbRemove, 0)
        Me.Controls.SetChildIndex(Me.SwLabel15, 0)
        Me.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.Controls.SetChildIndex(Me.SwLabel14, 0)
        Me.Controls.SetChildIndex(Me.SwLabel13, 0)
        Me.Controls.SetChildIndex(Me.cmbProvider, 0)
        Me.Controls.SetChildIndex(Me.cmbOffice, 0)
        Me.Controls.SetChildIndex(Me.fgPlan, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPlan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents SwLabel15 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbRemove As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbAdd As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents cmbOffice As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbProvider As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel13 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel14 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents fgPlan As C1.Win.C1FlexGrid.C1FlexGrid

End Class
