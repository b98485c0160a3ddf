<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.list_TTSVoices = New System.Windows.Forms.ListView()
        Me.lbl_InstalledVoices = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txt_SlotTextInput = New TeldeDor.MyTextBox()
        Me.tbar_Volume = New TeldeDor.MyTrackBar()
        Me.tbar_Speed = New TeldeDor.MyTrackBar()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(65, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(21, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 18)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "SlotText input"
        '
        'list_TTSVoices
        '
        Me.list_TTSVoices.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.list_TTSVoices.BackColor = System.Drawing.Color.White
        Me.list_TTSVoices.Location = New System.Drawing.Point(9, 24)
        Me.list_TTSVoices.Name = "list_TTSVoices"
        Me.list_TTSVoices.Size = New System.Drawing.Size(507, 84)
        Me.list_TTSVoices.TabIndex = 2
        Me.list_TTSVoices.UseCompatibleStateImageBehavior = False
        '
        'lbl_InstalledVoices
        '
        Me.lbl_InstalledVoices.AutoSize = True
        Me.lbl_InstalledVoices.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_InstalledVoices.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lbl_InstalledVoices.Location = New System.Drawing.Point(7, 5)
        Me.lbl_InstalledVoices.Name = "lbl_InstalledVoices"
        Me.lbl_InstalledVoices.Size = New System.Drawing.Size(91, 14)
        Me.lbl_InstalledVoices.TabIndex = 1
        Me.lbl_InstalledVoices.Text = "Installed Voices"
        '
        'Timer1
        '
        '
        'txt_SlotTextInput
        '
        Me.txt_SlotTextInput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_SlotTextInput.ArrowsIncrement = 1.0R
        Me.txt_SlotTextInput.BackColor = System.Drawing.Color.MintCream
        Me.txt_SlotTextInput.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_SlotTextInput.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_SlotTextInput.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SlotTextInput.ForeColor = System.Drawing.Color.Black
        Me.txt_SlotTextInput.Increment = 0.2R
        Me.txt_SlotTextInput.Location = New System.Drawing.Point(123, 128)
        Me.txt_SlotTextInput.MaxValue = 999.0R
        Me.txt_SlotTextInput.MinValue = 1.0R
        Me.txt_SlotTextInput.Name = "txt_SlotTextInput"
        Me.txt_SlotTextInput.NumericValue = 1.0R
        Me.txt_SlotTextInput.NumericValueInteger = 1
        Me.txt_SlotTextInput.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_SlotTextInput.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.txt_SlotTextInput.RoundingStep = 0.0R
        Me.txt_SlotTextInput.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_SlotTextInput.Size = New System.Drawing.Size(39, 19)
        Me.txt_SlotTextInput.TabIndex = 4
        Me.txt_SlotTextInput.Text = "1"
        Me.txt_SlotTextInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbar_Volume
        '
        Me.tbar_Volume.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbar_Volume.BackColor = System.Drawing.Color.Transparent
        Me.tbar_Volume.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.tbar_Volume.ColorRectangleBorder = System.Drawing.Color.LightGray
        Me.tbar_Volume.DefaultValue = 100
        Me.tbar_Volume.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbar_Volume.ForeColor = System.Drawing.Color.Silver
        Me.tbar_Volume.LargeChange = CType(5UI, UInteger)
        Me.tbar_Volume.Location = New System.Drawing.Point(186, 122)
        Me.tbar_Volume.Logaritmicity = 1.0!
        Me.tbar_Volume.Name = "tbar_Volume"
        Me.tbar_Volume.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tbar_Volume.Size = New System.Drawing.Size(159, 29)
        Me.tbar_Volume.SmallChange = CType(1UI, UInteger)
        Me.tbar_Volume.TabIndex = 12
        Me.tbar_Volume.TabStop = False
        Me.tbar_Volume.Text = "Volume"
        Me.tbar_Volume.TextColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.tbar_Volume.ThumbOuterColor = System.Drawing.Color.DarkGray
        Me.tbar_Volume.ThumbRoundRectSize = New System.Drawing.Size(12, 12)
        Me.tbar_Volume.TickStyle = System.Windows.Forms.TickStyle.BottomRight
        Me.tbar_Volume.Value = 100
        '
        'tbar_Speed
        '
        Me.tbar_Speed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbar_Speed.BackColor = System.Drawing.Color.Transparent
        Me.tbar_Speed.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.tbar_Speed.ColorRectangleBorder = System.Drawing.Color.LightGray
        Me.tbar_Speed.DefaultValue = 0
        Me.tbar_Speed.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbar_Speed.ForeColor = System.Drawing.Color.Silver
        Me.tbar_Speed.LargeChange = CType(5UI, UInteger)
        Me.tbar_Speed.Location = New System.Drawing.Point(355, 122)
        Me.tbar_Speed.Logaritmicity = 1.0!
        Me.tbar_Speed.Maximum = 10
        Me.tbar_Speed.Minimum = -10
        Me.tbar_Speed.Name = "tbar_Speed"
        Me.tbar_Speed.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tbar_Speed.Size = New System.Drawing.Size(159, 29)
        Me.tbar_Speed.SmallChange = CType(1UI, UInteger)
        Me.tbar_Speed.TabIndex = 11
        Me.tbar_Speed.TabStop = False
        Me.tbar_Speed.Text = "Speed"
        Me.tbar_Speed.TextColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.tbar_Speed.ThumbOuterColor = System.Drawing.Color.DarkGray
        Me.tbar_Speed.ThumbRoundRectSize = New System.Drawing.Size(12, 12)
        Me.tbar_Speed.TickStyle = System.Windows.Forms.TickStyle.BottomRight
        Me.tbar_Speed.Value = 0
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FloralWhite
        Me.ClientSize = New System.Drawing.Size(524, 161)
        Me.Controls.Add(Me.txt_SlotTextInput)
        Me.Controls.Add(Me.tbar_Volume)
        Me.Controls.Add(Me.tbar_Speed)
        Me.Controls.Add(Me.lbl_InstalledVoices)
        Me.Controls.Add(Me.list_TTSVoices)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(540, 200)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents list_TTSVoices As System.Windows.Forms.ListView
    Friend WithEvents lbl_InstalledVoices As System.Windows.Forms.Label
    Friend WithEvents tbar_Speed As MyTrackBar
    Friend WithEvents tbar_Volume As MyTrackBar
    Friend WithEvents txt_SlotTextInput As MyTextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
