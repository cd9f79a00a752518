<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class test_class_function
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
        Me.FileSearch = New System.Windows.Forms.Button
        Me.Label57 = New System.Windows.Forms.Label
        Me.FileNameTextBox = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.blockgraph = New ChartDirector.WinChartViewer
        Me.numupdn_WindowNo = New System.Windows.Forms.NumericUpDown
        Me.BlockChart2 = New ChartDirector.WinChartViewer
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.PassInformation = New System.Windows.Forms.Panel
        Me.txtXAxisMin = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtXAxisMax = New System.Windows.Forms.TextBox
        Me.TxtBxYVAxisMax = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TxtBxYVAxisMin = New System.Windows.Forms.TextBox
        Me.TxtBxYIAxisMax = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TxtBxYIAxisMin = New System.Windows.Forms.TextBox
        Me.butUpdate = New System.Windows.Forms.Button
        Me.chkbxInvertV = New System.Windows.Forms.CheckBox
        Me.chkbxInvertI = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.butGraphImage = New System.Windows.Forms.Button
        Me.graphdata = New System.Windows.Forms.Panel
        Me.version = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        CType(Me.blockgraph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numupdn_WindowNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BlockChart2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PassInformation.SuspendLayout()
        Me.graphdata.SuspendLayout()
        Me.SuspendLayout()
        '
        'FileSearch
        '
        Me.FileSearch.Location = New System.Drawing.Point(322, 13)
        Me.FileSearch.Name = "FileSearch"
        Me.FileSearch.Size = New System.Drawing.Size(37, 19)
        Me.FileSearch.TabIndex = 182
        Me.FileSearch.Text = "..."
        Me.FileSearch.UseVisualStyleBackColor = True
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(12, 15)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(52, 13)
        Me.Label57.TabIndex = 181
        Me.Label57.Text = "File name"
        '
        'FileNameTextBox
        '
        Me.FileNameTextBox.AcceptsTab = True
        Me.FileNameTextBox.Location = New System.Drawing.Point(70, 12)
        Me.FileNameTextBox.Name = "FileNameTextBox"
        Me.FileNameTextBox.Size = New System.Drawing.Size(246, 20)
        Me.FileNameTextBox.TabIndex = 180
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(106, 7)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(113, 20)
        Me.TextBox1.TabIndex = 184
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(106, 33)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(113, 20)
        Me.TextBox2.TabIndex = 185
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(106, 59)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(113, 20)
        Me.TextBox3.TabIndex = 186
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(320, 7)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(113, 20)
        Me.TextBox4.TabIndex = 187
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(320, 33)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(113, 20)
        Me.TextBox5.TabIndex = 188
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(531, 59)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(113, 20)
        Me.TextBox7.TabIndex = 192
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(531, 33)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(113, 20)
        Me.TextBox8.TabIndex = 191
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(531, 7)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(113, 20)
        Me.TextBox9.TabIndex = 190
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(320, 59)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(113, 20)
        Me.TextBox10.TabIndex = 189
        '
        'blockgraph
        '
        Me.blockgraph.Location = New System.Drawing.Point(26, 156)
        Me.blockgraph.Name = "blockgraph"
        Me.blockgraph.Size = New System.Drawing.Size(450, 350)
        Me.blockgraph.TabIndex = 194
        Me.blockgraph.TabStop = False
        '
        'numupdn_WindowNo
        '
        Me.numupdn_WindowNo.AccessibleDescription = "Select which data window to view"
        Me.numupdn_WindowNo.Enabled = False
        Me.numupdn_WindowNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numupdn_WindowNo.Location = New System.Drawing.Point(776, 62)
        Me.numupdn_WindowNo.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numupdn_WindowNo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numupdn_WindowNo.Name = "numupdn_WindowNo"
        Me.numupdn_WindowNo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.numupdn_WindowNo.Size = New System.Drawing.Size(48, 22)
        Me.numupdn_WindowNo.TabIndex = 196
        Me.numupdn_WindowNo.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BlockChart2
        '
        Me.BlockChart2.Location = New System.Drawing.Point(480, 156)
        Me.BlockChart2.Name = "BlockChart2"
        Me.BlockChart2.Size = New System.Drawing.Size(450, 350)
        Me.BlockChart2.TabIndex = 197
        Me.BlockChart2.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 198
        Me.Label1.Text = "Procedure Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(1, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 199
        Me.Label2.Text = "Operator Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(1, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 13)
        Me.Label3.TabIndex = 200
        Me.Label3.Text = "Reference Number"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(227, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 201
        Me.Label4.Text = "Description"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(227, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 202
        Me.Label5.Text = "File Comment"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(227, 62)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 13)
        Me.Label6.TabIndex = 203
        Me.Label6.Text = "Welding Process"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(443, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 13)
        Me.Label7.TabIndex = 204
        Me.Label7.Text = "Block interval"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(443, 36)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 13)
        Me.Label8.TabIndex = 205
        Me.Label8.Text = "Block Size"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(443, 62)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 13)
        Me.Label9.TabIndex = 206
        Me.Label9.Text = "Acquisition Freq"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(679, 66)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 13)
        Me.Label11.TabIndex = 208
        Me.Label11.Text = "Window number"
        '
        'PassInformation
        '
        Me.PassInformation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PassInformation.Controls.Add(Me.Label9)
        Me.PassInformation.Controls.Add(Me.Label8)
        Me.PassInformation.Controls.Add(Me.Label7)
        Me.PassInformation.Controls.Add(Me.Label6)
        Me.PassInformation.Controls.Add(Me.Label5)
        Me.PassInformation.Controls.Add(Me.Label4)
        Me.PassInformation.Controls.Add(Me.Label3)
        Me.PassInformation.Controls.Add(Me.Label2)
        Me.PassInformation.Controls.Add(Me.Label1)
        Me.PassInformation.Controls.Add(Me.TextBox7)
        Me.PassInformation.Controls.Add(Me.TextBox8)
        Me.PassInformation.Controls.Add(Me.TextBox9)
        Me.PassInformation.Controls.Add(Me.TextBox10)
        Me.PassInformation.Controls.Add(Me.TextBox5)
        Me.PassInformation.Controls.Add(Me.TextBox4)
        Me.PassInformation.Controls.Add(Me.TextBox3)
        Me.PassInformation.Controls.Add(Me.TextBox2)
        Me.PassInformation.Controls.Add(Me.TextBox1)
        Me.PassInformation.Location = New System.Drawing.Point(8, 38)
        Me.PassInformation.Name = "PassInformation"
        Me.PassInformation.Size = New System.Drawing.Size(664, 84)
        Me.PassInformation.TabIndex = 209
        '
        'txtXAxisMin
        '
        Me.txtXAxisMin.Location = New System.Drawing.Point(324, 23)
        Me.txtXAxisMin.Name = "txtXAxisMin"
        Me.txtXAxisMin.Size = New System.Drawing.Size(64, 20)
        Me.txtXAxisMin.TabIndex = 210
        Me.txtXAxisMin.Text = "0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(321, 7)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 13)
        Me.Label10.TabIndex = 211
        Me.Label10.Text = "X Axis values"
        '
        'txtXAxisMax
        '
        Me.txtXAxisMax.Location = New System.Drawing.Point(324, 49)
        Me.txtXAxisMax.Name = "txtXAxisMax"
        Me.txtXAxisMax.Size = New System.Drawing.Size(64, 20)
        Me.txtXAxisMax.TabIndex = 212
        Me.txtXAxisMax.Text = "1000"
        '
        'TxtBxYVAxisMax
        '
        Me.TxtBxYVAxisMax.Location = New System.Drawing.Point(229, 49)
        Me.TxtBxYVAxisMax.Name = "TxtBxYVAxisMax"
        Me.TxtBxYVAxisMax.Size = New System.Drawing.Size(64, 20)
        Me.TxtBxYVAxisMax.TabIndex = 215
        Me.TxtBxYVAxisMax.Text = "0"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(198, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(115, 13)
        Me.Label12.TabIndex = 214
        Me.Label12.Text = "Y Axis values (Voltage)"
        '
        'TxtBxYVAxisMin
        '
        Me.TxtBxYVAxisMin.Location = New System.Drawing.Point(229, 23)
        Me.TxtBxYVAxisMin.Name = "TxtBxYVAxisMin"
        Me.TxtBxYVAxisMin.Size = New System.Drawing.Size(64, 20)
        Me.TxtBxYVAxisMin.TabIndex = 213
        Me.TxtBxYVAxisMin.Text = "0"
        '
        'TxtBxYIAxisMax
        '
        Me.TxtBxYIAxisMax.Location = New System.Drawing.Point(421, 49)
        Me.TxtBxYIAxisMax.Name = "TxtBxYIAxisMax"
        Me.TxtBxYIAxisMax.Size = New System.Drawing.Size(64, 20)
        Me.TxtBxYIAxisMax.TabIndex = 218
        Me.TxtBxYIAxisMax.Text = "0"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(398, 7)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(113, 13)
        Me.Label13.TabIndex = 217
        Me.Label13.Text = "Y Axis values (Current)"
        '
        'TxtBxYIAxisMin
        '
        Me.TxtBxYIAxisMin.Location = New System.Drawing.Point(421, 23)
        Me.TxtBxYIAxisMin.Name = "TxtBxYIAxisMin"
        Me.TxtBxYIAxisMin.Size = New System.Drawing.Size(64, 20)
        Me.TxtBxYIAxisMin.TabIndex = 216
        Me.TxtBxYIAxisMin.Text = "0"
        '
        'butUpdate
        '
        Me.butUpdate.Location = New System.Drawing.Point(34, 52)
        Me.butUpdate.Name = "butUpdate"
        Me.butUpdate.Size = New System.Drawing.Size(91, 22)
        Me.butUpdate.TabIndex = 219
        Me.butUpdate.Text = "Update"
        Me.butUpdate.UseVisualStyleBackColor = True
        '
        'chkbxInvertV
        '
        Me.chkbxInvertV.AutoSize = True
        Me.chkbxInvertV.Location = New System.Drawing.Point(9, 25)
        Me.chkbxInvertV.Name = "chkbxInvertV"
        Me.chkbxInvertV.Size = New System.Drawing.Size(124, 17)
        Me.chkbxInvertV.TabIndex = 220
        Me.chkbxInvertV.Text = "Invert Voltagea Data"
        Me.chkbxInvertV.UseVisualStyleBackColor = True
        '
        'chkbxInvertI
        '
        Me.chkbxInvertI.AutoSize = True
        Me.chkbxInvertI.Location = New System.Drawing.Point(526, 25)
        Me.chkbxInvertI.Name = "chkbxInvertI"
        Me.chkbxInvertI.Size = New System.Drawing.Size(116, 17)
        Me.chkbxInvertI.TabIndex = 221
        Me.chkbxInvertI.Text = "Invert Current Data"
        Me.chkbxInvertI.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(145, 26)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 13)
        Me.Label14.TabIndex = 222
        Me.Label14.Text = "Min value"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(145, 52)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 13)
        Me.Label15.TabIndex = 223
        Me.Label15.Text = "Max value"
        '
        'butGraphImage
        '
        Me.butGraphImage.Enabled = False
        Me.butGraphImage.Location = New System.Drawing.Point(839, 569)
        Me.butGraphImage.Name = "butGraphImage"
        Me.butGraphImage.Size = New System.Drawing.Size(91, 22)
        Me.butGraphImage.TabIndex = 224
        Me.butGraphImage.Text = "Generate Jpeg"
        Me.butGraphImage.UseVisualStyleBackColor = True
        '
        'graphdata
        '
        Me.graphdata.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.graphdata.Controls.Add(Me.Label15)
        Me.graphdata.Controls.Add(Me.Label14)
        Me.graphdata.Controls.Add(Me.chkbxInvertI)
        Me.graphdata.Controls.Add(Me.chkbxInvertV)
        Me.graphdata.Controls.Add(Me.butUpdate)
        Me.graphdata.Controls.Add(Me.TxtBxYIAxisMax)
        Me.graphdata.Controls.Add(Me.Label13)
        Me.graphdata.Controls.Add(Me.TxtBxYIAxisMin)
        Me.graphdata.Controls.Add(Me.TxtBxYVAxisMax)
        Me.graphdata.Controls.Add(Me.Label12)
        Me.graphdata.Controls.Add(Me.TxtBxYVAxisMin)
        Me.graphdata.Controls.Add(Me.txtXAxisMax)
        Me.graphdata.Controls.Add(Me.Label10)
        Me.graphdata.Controls.Add(Me.txtXAxisMin)
        Me.graphdata.Enabled = False
        Me.graphdata.Location = New System.Drawing.Point(107, 517)
        Me.graphdata.Name = "graphdata"
        Me.graphdata.Size = New System.Drawing.Size(669, 83)
        Me.graphdata.TabIndex = 225
        '
        'version
        '
        Me.version.Enabled = False
        Me.version.Location = New System.Drawing.Point(703, 11)
        Me.version.Name = "version"
        Me.version.Size = New System.Drawing.Size(37, 20)
        Me.version.TabIndex = 226
        Me.version.Text = "2.1"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(609, 13)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(80, 13)
        Me.Label16.TabIndex = 227
        Me.Label16.Text = "Version number"
        '
        'test_class_function
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(950, 611)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.version)
        Me.Controls.Add(Me.graphdata)
        Me.Controls.Add(Me.butGraphImage)
        Me.Controls.Add(Me.PassInformation)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.BlockChart2)
        Me.Controls.Add(Me.numupdn_WindowNo)
        Me.Controls.Add(Me.blockgraph)
        Me.Controls.Add(Me.FileSearch)
        Me.Controls.Add(Me.Label57)
        Me.Controls.Add(Me.FileNameTextBox)
        Me.Name = "test_class_function"
        Me.Text = "AMV4000 Transient Graph Analysis"
        CType(Me.blockgraph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numupdn_WindowNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BlockChart2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PassInformation.ResumeLayout(False)
        Me.PassInformation.PerformLayout()
        Me.graphdata.ResumeLayout(False)
        Me.graphdata.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FileSearch As System.Windows.Forms.Button
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents FileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents blockgraph As ChartDirector.WinChartViewer
    Friend WithEvents numupdn_WindowNo As System.Windows.Forms.NumericUpDown
    Friend WithEvents BlockChart2 As ChartDirector.WinChartViewer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PassInformation As System.Windows.Forms.Panel
    Friend WithEvents txtXAxisMin As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtXAxisMax As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxYVAxisMax As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TxtBxYVAxisMin As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxYIAxisMax As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TxtBxYIAxisMin As System.Windows.Forms.TextBox
    Friend WithEvents butUpdate As System.Windows.Forms.Button
    Friend WithEvents chkbxInvertV As System.Windows.Forms.CheckBox
    Friend WithEvents chkbxInvertI As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents butGraphImage As System.Windows.Forms.Button
    Friend WithEvents graphdata As System.Windows.Forms.Panel
    Friend WithEvents version As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label

End Class
