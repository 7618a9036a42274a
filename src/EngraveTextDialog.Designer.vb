<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EngraveTextDialog
    Inherits System.Windows.Forms.Form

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblText = New System.Windows.Forms.Label()
        Me.txtTextToEngrave = New System.Windows.Forms.TextBox()
        Me.lblHeight = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.grpHorizontal = New System.Windows.Forms.GroupBox()
        Me.grpVertical = New System.Windows.Forms.GroupBox()
        Me.rbLeft = New System.Windows.Forms.RadioButton()
        Me.rbCenter = New System.Windows.Forms.RadioButton()
        Me.rbRight = New System.Windows.Forms.RadioButton()
        Me.rbTop = New System.Windows.Forms.RadioButton()
        Me.rbMiddle = New System.Windows.Forms.RadioButton()
        Me.rbBottom = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpHorizontal.SuspendLayout()
        Me.grpVertical.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblText
        '
        Me.lblText.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(12, 15)
        Me.lblText.Text = "Text:"
        '
        'txtTextToEngrave
        '
        Me.txtTextToEngrave.Location = New System.Drawing.Point(95, 12)
        Me.txtTextToEngrave.Size = New System.Drawing.Size(193, 20)
        Me.txtTextToEngrave.TabIndex = 0
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Location = New System.Drawing.Point(12, 41)
        Me.lblHeight.Text = "Height (cm):"
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(95, 38)
        Me.txtHeight.Size = New System.Drawing.Size(60, 20)
        Me.txtHeight.TabIndex = 1
        Me.txtHeight.Text = "1"
        '
        'grpHorizontal
        '
        Me.grpHorizontal.Location = New System.Drawing.Point(12, 66)
        Me.grpHorizontal.Size = New System.Drawing.Size(135, 95)
        Me.grpHorizontal.TabIndex = 2
        Me.grpHorizontal.Text = "Horizontal"
        Me.grpHorizontal.Controls.Add(Me.rbLeft)
        Me.grpHorizontal.Controls.Add(Me.rbCenter)
        Me.grpHorizontal.Controls.Add(Me.rbRight)
        '
        'grpVertical
        '
        Me.grpVertical.Location = New System.Drawing.Point(153, 66)
        Me.grpVertical.Size = New System.Drawing.Size(135, 95)
        Me.grpVertical.TabIndex = 3
        Me.grpVertical.Text = "Vertical"
        Me.grpVertical.Controls.Add(Me.rbTop)
        Me.grpVertical.Controls.Add(Me.rbMiddle)
        Me.grpVertical.Controls.Add(Me.rbBottom)
        '
        'rbLeft
        '
        Me.rbLeft.AutoSize = True
        Me.rbLeft.Checked = True
        Me.rbLeft.Image = My.Resources.leftJustification
        Me.rbLeft.Location = New System.Drawing.Point(6, 19)
        Me.rbLeft.Text = "Left"
        Me.rbLeft.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'rbCenter
        '
        Me.rbCenter.AutoSize = True
        Me.rbCenter.Image = My.Resources.centerJustification
        Me.rbCenter.Location = New System.Drawing.Point(6, 42)
        Me.rbCenter.Text = "Center"
        Me.rbCenter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'rbRight
        '
        Me.rbRight.AutoSize = True
        Me.rbRight.Image = My.Resources.rightJustification
        Me.rbRight.Location = New System.Drawing.Point(6, 65)
        Me.rbRight.Text = "Right"
        Me.rbRight.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'rbTop
        '
        Me.rbTop.AutoSize = True
        Me.rbTop.Image = My.Resources.topJustification
        Me.rbTop.Location = New System.Drawing.Point(6, 19)
        Me.rbTop.Text = "Top"
        Me.rbTop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'rbMiddle
        '
        Me.rbMiddle.AutoSize = True
        Me.rbMiddle.Image = My.Resources.middleJustification
        Me.rbMiddle.Location = New System.Drawing.Point(6, 42)
        Me.rbMiddle.Text = "Middle"
        Me.rbMiddle.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'rbBottom
        '
        Me.rbBottom.AutoSize = True
        Me.rbBottom.Checked = True
        Me.rbBottom.Image = My.Resources.bottomJustification
        Me.rbBottom.Location = New System.Drawing.Point(6, 65)
        Me.rbBottom.Text = "Bottom"
        Me.rbBottom.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(132, 170)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(213, 170)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'EngraveTextDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(300, 205)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.txtTextToEngrave)
        Me.Controls.Add(Me.lblHeight)
        Me.Controls.Add(Me.txtHeight)
        Me.Controls.Add(Me.grpHorizontal)
        Me.Controls.Add(Me.grpVertical)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "Engrave Text"
        Me.grpHorizontal.ResumeLayout(False)
        Me.grpHorizontal.PerformLayout()
        Me.grpVertical.ResumeLayout(False)
        Me.grpVertical.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents txtTextToEngrave As System.Windows.Forms.TextBox
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents grpHorizontal As System.Windows.Forms.GroupBox
    Friend WithEvents grpVertical As System.Windows.Forms.GroupBox
    Friend WithEvents rbLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rbCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rbRight As System.Windows.Forms.RadioButton
    Friend WithEvents rbTop As System.Windows.Forms.RadioButton
    Friend WithEvents rbMiddle As System.Windows.Forms.RadioButton
    Friend WithEvents rbBottom As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
