<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lblSelectedIndex = New System.Windows.Forms.Label
        Me.txtSelectedIndex = New System.Windows.Forms.TextBox
        Me.PhaseProgressBar1 = New evraTro.PhaseProgressBar
        Me.PhaseProgressBar2 = New evraTro.PhaseProgressBar
        Me.SuspendLayout()
        '
        'lblSelectedIndex
        '
        Me.lblSelectedIndex.AutoSize = True
        Me.lblSelectedIndex.Location = New System.Drawing.Point(37, 75)
        Me.lblSelectedIndex.Name = "lblSelectedIndex"
        Me.lblSelectedIndex.Size = New System.Drawing.Size(81, 13)
        Me.lblSelectedIndex.TabIndex = 2
        Me.lblSelectedIndex.Text = "Selected Index:"
        Me.lblSelectedIndex.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSelectedIndex
        '
        Me.txtSelectedIndex.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtSelectedIndex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSelectedIndex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSelectedIndex.Location = New System.Drawing.Point(124, 72)
        Me.txtSelectedIndex.Name = "txtSelectedIndex"
        Me.txtSelectedIndex.Size = New System.Drawing.Size(37, 22)
        Me.txtSelectedIndex.TabIndex = 3
        Me.txtSelectedIndex.Text = "0"
        Me.txtSelectedIndex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PhaseProgressBar1
        '
        Me.PhaseProgressBar1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PhaseProgressBar1.BorderStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.PhaseProgressBar1.CycleSpeed = 500
        Me.PhaseProgressBar1.Location = New System.Drawing.Point(12, 12)
        Me.PhaseProgressBar1.Name = "PhaseProgressBar1"
        Me.PhaseProgressBar1.Phases = CType(resources.GetObject("PhaseProgressBar1.Phases"), Microsoft.VisualBasic.Collection)
        Me.PhaseProgressBar1.PointLength = 15
        Me.PhaseProgressBar1.SelectedIndex = 0
        Me.PhaseProgressBar1.Size = New System.Drawing.Size(564, 30)
        Me.PhaseProgressBar1.TabIndex = 4
        Me.PhaseProgressBar1.Text = "PhaseProgressBar1"
        Me.PhaseProgressBar1.TextBuffer = 10
        '
        'PhaseProgressBar2
        '
        Me.PhaseProgressBar2.BorderStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.PhaseProgressBar2.CycleSpeed = 500
        Me.PhaseProgressBar2.Location = New System.Drawing.Point(0, 0)
        Me.PhaseProgressBar2.Name = "PhaseProgressBar2"
        Me.PhaseProgressBar2.Phases = CType(resources.GetObject("PhaseProgressBar2.Phases"), Microsoft.VisualBasic.Collection)
        Me.PhaseProgressBar2.PointLength = 15
        Me.PhaseProgressBar2.SelectedIndex = 0
        Me.PhaseProgressBar2.Size = New System.Drawing.Size(0, 0)
        Me.PhaseProgressBar2.TabIndex = 0
        Me.PhaseProgressBar2.TextBuffer = 10
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(588, 148)
        Me.Controls.Add(Me.PhaseProgressBar1)
        Me.Controls.Add(Me.txtSelectedIndex)
        Me.Controls.Add(Me.lblSelectedIndex)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSelectedIndex As System.Windows.Forms.Label
    Friend WithEvents txtSelectedIndex As System.Windows.Forms.TextBox
    Friend WithEvents PhaseProgressBar2 As evraTro.PhaseProgressBar
    Friend WithEvents PhaseProgressBar1 As evraTro.PhaseProgressBar

End Class
