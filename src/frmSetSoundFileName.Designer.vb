<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetSoundFileName
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne pas la modifier à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtSoundFileNameOld = New System.Windows.Forms.TextBox()
        Me.txtSoundFileNameNew = New System.Windows.Forms.TextBox()
        Me.lblRule2Info = New System.Windows.Forms.TextBox()
        Me.lblRule1Info = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(9, 196)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(135, 30)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(162, 196)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(135, 30)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        '
        'txtSoundFileNameOld
        '
        Me.txtSoundFileNameOld.Location = New System.Drawing.Point(12, 12)
        Me.txtSoundFileNameOld.Name = "txtSoundFileNameOld"
        Me.txtSoundFileNameOld.ReadOnly = True
        Me.txtSoundFileNameOld.Size = New System.Drawing.Size(285, 20)
        Me.txtSoundFileNameOld.TabIndex = 33
        '
        'txtSoundFileNameNew
        '
        Me.txtSoundFileNameNew.Location = New System.Drawing.Point(12, 47)
        Me.txtSoundFileNameNew.Name = "txtSoundFileNameNew"
        Me.txtSoundFileNameNew.Size = New System.Drawing.Size(142, 20)
        Me.txtSoundFileNameNew.TabIndex = 34
        '
        'lblRule2Info
        '
        Me.lblRule2Info.BackColor = System.Drawing.SystemColors.Control
        Me.lblRule2Info.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblRule2Info.Location = New System.Drawing.Point(9, 118)
        Me.lblRule2Info.Multiline = True
        Me.lblRule2Info.Name = "lblRule2Info"
        Me.lblRule2Info.ReadOnly = True
        Me.lblRule2Info.Size = New System.Drawing.Size(284, 39)
        Me.lblRule2Info.TabIndex = 43
        Me.lblRule2Info.Text = "Rule 2"
        '
        'lblRule1Info
        '
        Me.lblRule1Info.BackColor = System.Drawing.SystemColors.Control
        Me.lblRule1Info.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblRule1Info.Location = New System.Drawing.Point(13, 73)
        Me.lblRule1Info.Multiline = True
        Me.lblRule1Info.Name = "lblRule1Info"
        Me.lblRule1Info.ReadOnly = True
        Me.lblRule1Info.Size = New System.Drawing.Size(284, 39)
        Me.lblRule1Info.TabIndex = 44
        Me.lblRule1Info.Text = "Rule 1"
        '
        'frmSetSoundFileName
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(308, 238)
        Me.Controls.Add(Me.lblRule1Info)
        Me.Controls.Add(Me.lblRule2Info)
        Me.Controls.Add(Me.txtSoundFileNameNew)
        Me.Controls.Add(Me.txtSoundFileNameOld)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetSoundFileName"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set New Sound File Name"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtSoundFileNameOld As System.Windows.Forms.TextBox
    Friend WithEvents txtSoundFileNameNew As System.Windows.Forms.TextBox
    Friend WithEvents lblRule2Info As System.Windows.Forms.TextBox
    Friend WithEvents lblRule1Info As System.Windows.Forms.TextBox
End Class
