Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Components Is Nothing) Then
                Components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private Components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Read16 As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ReadDouble As System.Windows.Forms.Button
    Friend WithEvents ReadFloat As System.Windows.Forms.Button
    Friend WithEvents Read32 As System.Windows.Forms.Button
    Friend WithEvents ReadStr As System.Windows.Forms.Button
    Friend WithEvents ReadBit As System.Windows.Forms.Button
    Friend WithEvents WriteString As System.Windows.Forms.Button
    Friend WithEvents WriteBit As System.Windows.Forms.Button
    Friend WithEvents WriteDouble As System.Windows.Forms.Button
    Friend WithEvents WriteFloat As System.Windows.Forms.Button
    Friend WithEvents Write32 As System.Windows.Forms.Button
    Friend WithEvents Write16 As System.Windows.Forms.Button
    Friend WithEvents Buf_16 As System.Windows.Forms.TextBox
    Friend WithEvents Buf_32 As System.Windows.Forms.TextBox
    Friend WithEvents Buf_Str As System.Windows.Forms.TextBox
    Friend WithEvents Buf_Double As System.Windows.Forms.TextBox
    Friend WithEvents Buf_Float As System.Windows.Forms.TextBox
    Friend WithEvents Buf_Bit As System.Windows.Forms.TextBox
    Friend WithEvents WBuf_Str As System.Windows.Forms.TextBox
    Friend WithEvents WBuf_Double As System.Windows.Forms.TextBox
    Friend WithEvents WBuf_Float As System.Windows.Forms.TextBox
    Friend WithEvents WBuf_32 As System.Windows.Forms.TextBox
    Friend WithEvents WBuf_16 As System.Windows.Forms.TextBox
    Friend WithEvents WBuf_Bit As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.WBuf_Str = New System.Windows.Forms.TextBox()
        Me.WBuf_Double = New System.Windows.Forms.TextBox()
        Me.WBuf_Float = New System.Windows.Forms.TextBox()
        Me.WBuf_32 = New System.Windows.Forms.TextBox()
        Me.WBuf_16 = New System.Windows.Forms.TextBox()
        Me.WBuf_Bit = New System.Windows.Forms.TextBox()
        Me.WriteString = New System.Windows.Forms.Button()
        Me.WriteBit = New System.Windows.Forms.Button()
        Me.WriteDouble = New System.Windows.Forms.Button()
        Me.WriteFloat = New System.Windows.Forms.Button()
        Me.Write32 = New System.Windows.Forms.Button()
        Me.Write16 = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Buf_Str = New System.Windows.Forms.TextBox()
        Me.Buf_Double = New System.Windows.Forms.TextBox()
        Me.Buf_Float = New System.Windows.Forms.TextBox()
        Me.Buf_32 = New System.Windows.Forms.TextBox()
        Me.Buf_16 = New System.Windows.Forms.TextBox()
        Me.Buf_Bit = New System.Windows.Forms.TextBox()
        Me.ReadStr = New System.Windows.Forms.Button()
        Me.ReadBit = New System.Windows.Forms.Button()
        Me.ReadDouble = New System.Windows.Forms.Button()
        Me.ReadFloat = New System.Windows.Forms.Button()
        Me.Read32 = New System.Windows.Forms.Button()
        Me.Read16 = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(528, 456)
        Me.TabControl1.TabIndex = 14
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.WBuf_Str)
        Me.TabPage2.Controls.Add(Me.WBuf_Double)
        Me.TabPage2.Controls.Add(Me.WBuf_Float)
        Me.TabPage2.Controls.Add(Me.WBuf_32)
        Me.TabPage2.Controls.Add(Me.WBuf_16)
        Me.TabPage2.Controls.Add(Me.WBuf_Bit)
        Me.TabPage2.Controls.Add(Me.WriteString)
        Me.TabPage2.Controls.Add(Me.WriteBit)
        Me.TabPage2.Controls.Add(Me.WriteDouble)
        Me.TabPage2.Controls.Add(Me.WriteFloat)
        Me.TabPage2.Controls.Add(Me.Write32)
        Me.TabPage2.Controls.Add(Me.Write16)
        Me.TabPage2.Location = New System.Drawing.Point(4, 33)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(520, 419)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "WRITE"
        '
        'WBuf_Str
        '
        Me.WBuf_Str.Location = New System.Drawing.Point(384, 296)
        Me.WBuf_Str.Name = "WBuf_Str"
        Me.WBuf_Str.Size = New System.Drawing.Size(112, 29)
        Me.WBuf_Str.TabIndex = 49
        Me.WBuf_Str.Text = ""
        '
        'WBuf_Double
        '
        Me.WBuf_Double.Location = New System.Drawing.Point(384, 188)
        Me.WBuf_Double.Name = "WBuf_Double"
        Me.WBuf_Double.Size = New System.Drawing.Size(96, 29)
        Me.WBuf_Double.TabIndex = 48
        Me.WBuf_Double.Text = ""
        '
        'WBuf_Float
        '
        Me.WBuf_Float.Location = New System.Drawing.Point(384, 80)
        Me.WBuf_Float.Name = "WBuf_Float"
        Me.WBuf_Float.Size = New System.Drawing.Size(96, 29)
        Me.WBuf_Float.TabIndex = 47
        Me.WBuf_Float.Text = ""
        '
        'WBuf_32
        '
        Me.WBuf_32.Location = New System.Drawing.Point(136, 296)
        Me.WBuf_32.Name = "WBuf_32"
        Me.WBuf_32.Size = New System.Drawing.Size(96, 29)
        Me.WBuf_32.TabIndex = 44
        Me.WBuf_32.Text = ""
        '
        'WBuf_16
        '
        Me.WBuf_16.Location = New System.Drawing.Point(136, 188)
        Me.WBuf_16.Name = "WBuf_16"
        Me.WBuf_16.Size = New System.Drawing.Size(96, 29)
        Me.WBuf_16.TabIndex = 43
        Me.WBuf_16.Text = ""
        '
        'WBuf_Bit
        '
        Me.WBuf_Bit.Location = New System.Drawing.Point(136, 80)
        Me.WBuf_Bit.Name = "WBuf_Bit"
        Me.WBuf_Bit.Size = New System.Drawing.Size(96, 29)
        Me.WBuf_Bit.TabIndex = 42
        Me.WBuf_Bit.Text = ""
        '
        'WriteString
        '
        Me.WriteString.Location = New System.Drawing.Point(264, 288)
        Me.WriteString.Name = "WriteString"
        Me.WriteString.Size = New System.Drawing.Size(112, 40)
        Me.WriteString.TabIndex = 41
        Me.WriteString.Text = "String"
        '
        'WriteBit
        '
        Me.WriteBit.Location = New System.Drawing.Point(16, 72)
        Me.WriteBit.Name = "WriteBit"
        Me.WriteBit.Size = New System.Drawing.Size(112, 40)
        Me.WriteBit.TabIndex = 40
        Me.WriteBit.Text = "Bit"
        '
        'WriteDouble
        '
        Me.WriteDouble.Location = New System.Drawing.Point(264, 180)
        Me.WriteDouble.Name = "WriteDouble"
        Me.WriteDouble.Size = New System.Drawing.Size(112, 40)
        Me.WriteDouble.TabIndex = 37
        Me.WriteDouble.Text = "Double"
        '
        'WriteFloat
        '
        Me.WriteFloat.Location = New System.Drawing.Point(264, 72)
        Me.WriteFloat.Name = "WriteFloat"
        Me.WriteFloat.Size = New System.Drawing.Size(112, 40)
        Me.WriteFloat.TabIndex = 36
        Me.WriteFloat.Text = "Float"
        '
        'Write32
        '
        Me.Write32.Location = New System.Drawing.Point(16, 288)
        Me.Write32.Name = "Write32"
        Me.Write32.Size = New System.Drawing.Size(112, 40)
        Me.Write32.TabIndex = 33
        Me.Write32.Text = "32Bit"
        '
        'Write16
        '
        Me.Write16.Location = New System.Drawing.Point(16, 180)
        Me.Write16.Name = "Write16"
        Me.Write16.Size = New System.Drawing.Size(112, 40)
        Me.Write16.TabIndex = 32
        Me.Write16.Text = "16Bit"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Buf_Str)
        Me.TabPage1.Controls.Add(Me.Buf_Double)
        Me.TabPage1.Controls.Add(Me.Buf_Float)
        Me.TabPage1.Controls.Add(Me.Buf_32)
        Me.TabPage1.Controls.Add(Me.Buf_16)
        Me.TabPage1.Controls.Add(Me.Buf_Bit)
        Me.TabPage1.Controls.Add(Me.ReadStr)
        Me.TabPage1.Controls.Add(Me.ReadBit)
        Me.TabPage1.Controls.Add(Me.ReadDouble)
        Me.TabPage1.Controls.Add(Me.ReadFloat)
        Me.TabPage1.Controls.Add(Me.Read32)
        Me.TabPage1.Controls.Add(Me.Read16)
        Me.TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 33)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(520, 419)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "READ"
        '
        'Buf_Str
        '
        Me.Buf_Str.Location = New System.Drawing.Point(384, 296)
        Me.Buf_Str.Name = "Buf_Str"
        Me.Buf_Str.Size = New System.Drawing.Size(112, 29)
        Me.Buf_Str.TabIndex = 28
        Me.Buf_Str.Text = ""
        '
        'Buf_Double
        '
        Me.Buf_Double.Location = New System.Drawing.Point(384, 188)
        Me.Buf_Double.Name = "Buf_Double"
        Me.Buf_Double.Size = New System.Drawing.Size(96, 29)
        Me.Buf_Double.TabIndex = 27
        Me.Buf_Double.Text = ""
        '
        'Buf_Float
        '
        Me.Buf_Float.Location = New System.Drawing.Point(384, 80)
        Me.Buf_Float.Name = "Buf_Float"
        Me.Buf_Float.Size = New System.Drawing.Size(96, 29)
        Me.Buf_Float.TabIndex = 26
        Me.Buf_Float.Text = ""
        '
        'Buf_32
        '
        Me.Buf_32.Location = New System.Drawing.Point(136, 296)
        Me.Buf_32.Name = "Buf_32"
        Me.Buf_32.Size = New System.Drawing.Size(96, 29)
        Me.Buf_32.TabIndex = 22
        Me.Buf_32.Text = ""
        '
        'Buf_16
        '
        Me.Buf_16.Location = New System.Drawing.Point(136, 188)
        Me.Buf_16.Name = "Buf_16"
        Me.Buf_16.Size = New System.Drawing.Size(96, 29)
        Me.Buf_16.TabIndex = 21
        Me.Buf_16.Text = ""
        '
        'Buf_Bit
        '
        Me.Buf_Bit.Location = New System.Drawing.Point(136, 80)
        Me.Buf_Bit.Name = "Buf_Bit"
        Me.Buf_Bit.Size = New System.Drawing.Size(96, 29)
        Me.Buf_Bit.TabIndex = 20
        Me.Buf_Bit.Text = ""
        '
        'ReadStr
        '
        Me.ReadStr.Location = New System.Drawing.Point(264, 288)
        Me.ReadStr.Name = "ReadStr"
        Me.ReadStr.Size = New System.Drawing.Size(112, 40)
        Me.ReadStr.TabIndex = 19
        Me.ReadStr.Text = "String"
        '
        'ReadBit
        '
        Me.ReadBit.Location = New System.Drawing.Point(16, 72)
        Me.ReadBit.Name = "ReadBit"
        Me.ReadBit.Size = New System.Drawing.Size(112, 40)
        Me.ReadBit.TabIndex = 18
        Me.ReadBit.Text = "Bit"
        '
        'ReadDouble
        '
        Me.ReadDouble.Location = New System.Drawing.Point(264, 180)
        Me.ReadDouble.Name = "ReadDouble"
        Me.ReadDouble.Size = New System.Drawing.Size(112, 40)
        Me.ReadDouble.TabIndex = 14
        Me.ReadDouble.Text = "Double"
        '
        'ReadFloat
        '
        Me.ReadFloat.Location = New System.Drawing.Point(264, 72)
        Me.ReadFloat.Name = "ReadFloat"
        Me.ReadFloat.Size = New System.Drawing.Size(112, 40)
        Me.ReadFloat.TabIndex = 13
        Me.ReadFloat.Text = "Float"
        '
        'Read32
        '
        Me.Read32.Location = New System.Drawing.Point(16, 288)
        Me.Read32.Name = "Read32"
        Me.Read32.Size = New System.Drawing.Size(112, 40)
        Me.Read32.TabIndex = 10
        Me.Read32.Text = "32Bit"
        '
        'Read16
        '
        Me.Read16.Location = New System.Drawing.Point(16, 180)
        Me.Read16.Name = "Read16"
        Me.Read16.Size = New System.Drawing.Size(112, 40)
        Me.Read16.TabIndex = 9
        Me.Read16.Text = "16Bit"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(544, 469)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Form1"
        Me.Text = "API Communication Sample for VB.NET"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
