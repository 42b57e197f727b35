<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Main
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Main))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.PAN_HatchHandling = New System.Windows.Forms.Panel
        Me.COMB_HatchHandling = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.PAN_TextHandling = New System.Windows.Forms.Panel
        Me.COMB_TextHandling = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.PAN_GeomHandling = New System.Windows.Forms.Panel
        Me.COMB_GeomHandling = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.PAN_BlockHandling = New System.Windows.Forms.Panel
        Me.COMB_BlockHandling = New System.Windows.Forms.ComboBox
        Me.CMD_Cancel = New System.Windows.Forms.Button
        Me.CMD_OK = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.PAN_TrimInsideOutside = New System.Windows.Forms.Panel
        Me.COMB_TrimInsideOutside = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.TXT_Message = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.PAN_HatchHandling.SuspendLayout()
        Me.PAN_TextHandling.SuspendLayout()
        Me.PAN_GeomHandling.SuspendLayout()
        Me.PAN_BlockHandling.SuspendLayout()
        Me.PAN_TrimInsideOutside.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PAN_HatchHandling)
        Me.Panel1.Controls.Add(Me.PAN_TextHandling)
        Me.Panel1.Controls.Add(Me.PAN_GeomHandling)
        Me.Panel1.Controls.Add(Me.PAN_BlockHandling)
        Me.Panel1.Controls.Add(Me.CMD_Cancel)
        Me.Panel1.Controls.Add(Me.CMD_OK)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.PAN_TrimInsideOutside)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(292, 202)
        Me.Panel1.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(21, 151)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(108, 16)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Schraffurverhalten:"
        '
        'PAN_HatchHandling
        '
        Me.PAN_HatchHandling.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PAN_HatchHandling.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_HatchHandling.Controls.Add(Me.COMB_HatchHandling)
        Me.PAN_HatchHandling.Location = New System.Drawing.Point(126, 148)
        Me.PAN_HatchHandling.Margin = New System.Windows.Forms.Padding(1)
        Me.PAN_HatchHandling.Name = "PAN_HatchHandling"
        Me.PAN_HatchHandling.Size = New System.Drawing.Size(163, 21)
        Me.PAN_HatchHandling.TabIndex = 21
        '
        'COMB_HatchHandling
        '
        Me.COMB_HatchHandling.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_HatchHandling.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COMB_HatchHandling.FormattingEnabled = True
        Me.COMB_HatchHandling.Items.AddRange(New Object() {"löschen", "beibehalten"})
        Me.COMB_HatchHandling.Location = New System.Drawing.Point(0, -1)
        Me.COMB_HatchHandling.Name = "COMB_HatchHandling"
        Me.COMB_HatchHandling.Size = New System.Drawing.Size(163, 21)
        Me.COMB_HatchHandling.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(21, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 16)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Textverhalten:"
        '
        'PAN_TextHandling
        '
        Me.PAN_TextHandling.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PAN_TextHandling.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_TextHandling.Controls.Add(Me.COMB_TextHandling)
        Me.PAN_TextHandling.Location = New System.Drawing.Point(126, 125)
        Me.PAN_TextHandling.Margin = New System.Windows.Forms.Padding(1)
        Me.PAN_TextHandling.Name = "PAN_TextHandling"
        Me.PAN_TextHandling.Size = New System.Drawing.Size(163, 21)
        Me.PAN_TextHandling.TabIndex = 19
        '
        'COMB_TextHandling
        '
        Me.COMB_TextHandling.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_TextHandling.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COMB_TextHandling.FormattingEnabled = True
        Me.COMB_TextHandling.Items.AddRange(New Object() {"über Einfügepunkt definieren", "über Zentrumspunkt definieren", "löschen", "beibehalten"})
        Me.COMB_TextHandling.Location = New System.Drawing.Point(0, -1)
        Me.COMB_TextHandling.Name = "COMB_TextHandling"
        Me.COMB_TextHandling.Size = New System.Drawing.Size(163, 21)
        Me.COMB_TextHandling.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(21, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 16)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Geometrieverhalten:"
        '
        'PAN_GeomHandling
        '
        Me.PAN_GeomHandling.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PAN_GeomHandling.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_GeomHandling.Controls.Add(Me.COMB_GeomHandling)
        Me.PAN_GeomHandling.Location = New System.Drawing.Point(126, 58)
        Me.PAN_GeomHandling.Margin = New System.Windows.Forms.Padding(1)
        Me.PAN_GeomHandling.Name = "PAN_GeomHandling"
        Me.PAN_GeomHandling.Size = New System.Drawing.Size(163, 21)
        Me.PAN_GeomHandling.TabIndex = 17
        '
        'COMB_GeomHandling
        '
        Me.COMB_GeomHandling.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_GeomHandling.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COMB_GeomHandling.FormattingEnabled = True
        Me.COMB_GeomHandling.Items.AddRange(New Object() {"löschen", "beibehalten"})
        Me.COMB_GeomHandling.Location = New System.Drawing.Point(0, -1)
        Me.COMB_GeomHandling.Name = "COMB_GeomHandling"
        Me.COMB_GeomHandling.Size = New System.Drawing.Size(163, 21)
        Me.COMB_GeomHandling.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(21, 105)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Blockverhalten:"
        '
        'PAN_BlockHandling
        '
        Me.PAN_BlockHandling.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PAN_BlockHandling.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_BlockHandling.Controls.Add(Me.COMB_BlockHandling)
        Me.PAN_BlockHandling.Location = New System.Drawing.Point(126, 102)
        Me.PAN_BlockHandling.Margin = New System.Windows.Forms.Padding(1)
        Me.PAN_BlockHandling.Name = "PAN_BlockHandling"
        Me.PAN_BlockHandling.Size = New System.Drawing.Size(163, 21)
        Me.PAN_BlockHandling.TabIndex = 15
        '
        'COMB_BlockHandling
        '
        Me.COMB_BlockHandling.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_BlockHandling.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COMB_BlockHandling.FormattingEnabled = True
        Me.COMB_BlockHandling.Items.AddRange(New Object() {"über Einfügepunkt definieren", "löschen", "beibehalten"})
        Me.COMB_BlockHandling.Location = New System.Drawing.Point(0, -1)
        Me.COMB_BlockHandling.Name = "COMB_BlockHandling"
        Me.COMB_BlockHandling.Size = New System.Drawing.Size(163, 21)
        Me.COMB_BlockHandling.TabIndex = 0
        '
        'CMD_Cancel
        '
        Me.CMD_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CMD_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CMD_Cancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.SkyBlue
        Me.CMD_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMD_Cancel.Location = New System.Drawing.Point(1, 177)
        Me.CMD_Cancel.Margin = New System.Windows.Forms.Padding(1)
        Me.CMD_Cancel.Name = "CMD_Cancel"
        Me.CMD_Cancel.Size = New System.Drawing.Size(93, 22)
        Me.CMD_Cancel.TabIndex = 14
        Me.CMD_Cancel.Text = "Abbruch"
        Me.CMD_Cancel.UseVisualStyleBackColor = True
        '
        'CMD_OK
        '
        Me.CMD_OK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMD_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CMD_OK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.SkyBlue
        Me.CMD_OK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMD_OK.Location = New System.Drawing.Point(95, 177)
        Me.CMD_OK.Margin = New System.Windows.Forms.Padding(1)
        Me.CMD_OK.Name = "CMD_OK"
        Me.CMD_OK.Size = New System.Drawing.Size(194, 22)
        Me.CMD_OK.TabIndex = 13
        Me.CMD_OK.Text = "OK"
        Me.CMD_OK.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.ForeColor = System.Drawing.SystemColors.InactiveBorder
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(290, 15)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Optionen"
        '
        'PAN_TrimInsideOutside
        '
        Me.PAN_TrimInsideOutside.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PAN_TrimInsideOutside.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_TrimInsideOutside.Controls.Add(Me.COMB_TrimInsideOutside)
        Me.PAN_TrimInsideOutside.Location = New System.Drawing.Point(95, 16)
        Me.PAN_TrimInsideOutside.Margin = New System.Windows.Forms.Padding(1)
        Me.PAN_TrimInsideOutside.Name = "PAN_TrimInsideOutside"
        Me.PAN_TrimInsideOutside.Size = New System.Drawing.Size(194, 21)
        Me.PAN_TrimInsideOutside.TabIndex = 10
        '
        'COMB_TrimInsideOutside
        '
        Me.COMB_TrimInsideOutside.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_TrimInsideOutside.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COMB_TrimInsideOutside.FormattingEnabled = True
        Me.COMB_TrimInsideOutside.Items.AddRange(New Object() {"innenliegende Elemente", "aussenliegende Elemente"})
        Me.COMB_TrimInsideOutside.Location = New System.Drawing.Point(0, -1)
        Me.COMB_TrimInsideOutside.Name = "COMB_TrimInsideOutside"
        Me.COMB_TrimInsideOutside.Size = New System.Drawing.Size(194, 21)
        Me.COMB_TrimInsideOutside.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Trim-Bereich:"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 202)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(292, 4)
        Me.Panel3.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.TXT_Message)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 206)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(292, 50)
        Me.Panel4.TabIndex = 2
        '
        'TXT_Message
        '
        Me.TXT_Message.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXT_Message.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_Message.Enabled = False
        Me.TXT_Message.Location = New System.Drawing.Point(1, 1)
        Me.TXT_Message.Multiline = True
        Me.TXT_Message.Name = "TXT_Message"
        Me.TXT_Message.Size = New System.Drawing.Size(288, 46)
        Me.TXT_Message.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(0, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(289, 18)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "im Trim-Bereich liegende Elemente:"
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(0, 86)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(289, 18)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "die Trim-Grenze kreuzenden Elemente:"
        '
        'F_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 256)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(300, 280)
        Me.Name = "F_Main"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DalteTra"
        Me.Panel1.ResumeLayout(False)
        Me.PAN_HatchHandling.ResumeLayout(False)
        Me.PAN_TextHandling.ResumeLayout(False)
        Me.PAN_GeomHandling.ResumeLayout(False)
        Me.PAN_BlockHandling.ResumeLayout(False)
        Me.PAN_TrimInsideOutside.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PAN_TrimInsideOutside As System.Windows.Forms.Panel
    Friend WithEvents COMB_TrimInsideOutside As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CMD_Cancel As System.Windows.Forms.Button
    Friend WithEvents CMD_OK As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TXT_Message As System.Windows.Forms.TextBox

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PAN_BlockHandling As System.Windows.Forms.Panel
    Friend WithEvents COMB_BlockHandling As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PAN_GeomHandling As System.Windows.Forms.Panel
    Friend WithEvents COMB_GeomHandling As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PAN_HatchHandling As System.Windows.Forms.Panel
    Friend WithEvents COMB_HatchHandling As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PAN_TextHandling As System.Windows.Forms.Panel
    Friend WithEvents COMB_TextHandling As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label

End Class
