<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。不要
    '使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSourceFont = New System.Windows.Forms.TextBox
        Me.btnBrowseSourceFont = New System.Windows.Forms.Button
        Me.txtNewFont = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnBrowseCharList = New System.Windows.Forms.Button
        Me.txtCharList = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboEncoding = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkEnableFilter = New System.Windows.Forms.CheckBox
        Me.gbFilter = New System.Windows.Forms.GroupBox
        Me.txtFilter = New System.Windows.Forms.TextBox
        Me.chkCustomFilter = New System.Windows.Forms.CheckBox
        Me.panBasicFilter = New System.Windows.Forms.Panel
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.cboOperator = New System.Windows.Forms.ComboBox
        Me.cboField = New System.Windows.Forms.ComboBox
        Me.rdoInclude = New System.Windows.Forms.RadioButton
        Me.rdoExclude = New System.Windows.Forms.RadioButton
        Me.btnProceed = New System.Windows.Forms.Button
        Me.btnAbout = New System.Windows.Forms.Button
        Me.btnGenerateBatch = New System.Windows.Forms.Button
        Me.chkRandomFN = New System.Windows.Forms.CheckBox
        Me.gbRndFN = New System.Windows.Forms.GroupBox
        Me.btnRemoveAssocSubs = New System.Windows.Forms.Button
        Me.btnAddAssocSubs = New System.Windows.Forms.Button
        Me.lstAssocSubs = New System.Windows.Forms.ListBox
        Me.chkSaveLog = New System.Windows.Forms.CheckBox
        Me.nmTTCIndex = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnBrowseNewFont = New System.Windows.Forms.Button
        Me.gbFilter.SuspendLayout()
        Me.panBasicFilter.SuspendLayout()
        Me.gbRndFN.SuspendLayout()
        CType(Me.nmTTCIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.RestoreDirectory = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Source Font"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSourceFont
        '
        Me.txtSourceFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSourceFont.Location = New System.Drawing.Point(77, 4)
        Me.txtSourceFont.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSourceFont.Name = "txtSourceFont"
        Me.txtSourceFont.Size = New System.Drawing.Size(266, 21)
        Me.txtSourceFont.TabIndex = 0
        '
        'btnBrowseSourceFont
        '
        Me.btnBrowseSourceFont.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBrowseSourceFont.Location = New System.Drawing.Point(346, 3)
        Me.btnBrowseSourceFont.Name = "btnBrowseSourceFont"
        Me.btnBrowseSourceFont.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseSourceFont.TabIndex = 2
        Me.btnBrowseSourceFont.Text = "Browse"
        Me.btnBrowseSourceFont.UseVisualStyleBackColor = True
        '
        'txtNewFont
        '
        Me.txtNewFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNewFont.Location = New System.Drawing.Point(77, 33)
        Me.txtNewFont.Margin = New System.Windows.Forms.Padding(0)
        Me.txtNewFont.Name = "txtNewFont"
        Me.txtNewFont.Size = New System.Drawing.Size(266, 21)
        Me.txtNewFont.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "New Font"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnBrowseCharList
        '
        Me.btnBrowseCharList.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBrowseCharList.Location = New System.Drawing.Point(346, 61)
        Me.btnBrowseCharList.Name = "btnBrowseCharList"
        Me.btnBrowseCharList.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseCharList.TabIndex = 8
        Me.btnBrowseCharList.Text = "Browse"
        Me.btnBrowseCharList.UseVisualStyleBackColor = True
        '
        'txtCharList
        '
        Me.txtCharList.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCharList.Location = New System.Drawing.Point(77, 62)
        Me.txtCharList.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCharList.Name = "txtCharList"
        Me.txtCharList.Size = New System.Drawing.Size(266, 21)
        Me.txtCharList.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Char List"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboEncoding
        '
        Me.cboEncoding.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cboEncoding, 2)
        Me.cboEncoding.FormattingEnabled = True
        Me.cboEncoding.Items.AddRange(New Object() {"UTF-8", "UNICODE", "GBK", "BIG5", "SHIFT-JIS", "EUC-JP"})
        Me.cboEncoding.Location = New System.Drawing.Point(77, 90)
        Me.cboEncoding.Margin = New System.Windows.Forms.Padding(0)
        Me.cboEncoding.Name = "cboEncoding"
        Me.cboEncoding.Size = New System.Drawing.Size(347, 20)
        Me.cboEncoding.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 94)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Encoding"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkEnableFilter
        '
        Me.chkEnableFilter.AutoSize = True
        Me.chkEnableFilter.Location = New System.Drawing.Point(12, 132)
        Me.chkEnableFilter.Name = "chkEnableFilter"
        Me.chkEnableFilter.Size = New System.Drawing.Size(162, 16)
        Me.chkEnableFilter.TabIndex = 4
        Me.chkEnableFilter.Text = "Use SSA/ASS line filter"
        Me.chkEnableFilter.UseVisualStyleBackColor = True
        '
        'gbFilter
        '
        Me.gbFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbFilter.Controls.Add(Me.txtFilter)
        Me.gbFilter.Controls.Add(Me.chkCustomFilter)
        Me.gbFilter.Controls.Add(Me.panBasicFilter)
        Me.gbFilter.Enabled = False
        Me.gbFilter.Location = New System.Drawing.Point(14, 153)
        Me.gbFilter.Name = "gbFilter"
        Me.gbFilter.Size = New System.Drawing.Size(422, 94)
        Me.gbFilter.TabIndex = 7
        Me.gbFilter.TabStop = False
        Me.gbFilter.Text = "Filter"
        '
        'txtFilter
        '
        Me.txtFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilter.Enabled = False
        Me.txtFilter.Location = New System.Drawing.Point(77, 65)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(336, 21)
        Me.txtFilter.TabIndex = 4
        '
        'chkCustomFilter
        '
        Me.chkCustomFilter.AutoSize = True
        Me.chkCustomFilter.Location = New System.Drawing.Point(11, 67)
        Me.chkCustomFilter.Name = "chkCustomFilter"
        Me.chkCustomFilter.Size = New System.Drawing.Size(60, 16)
        Me.chkCustomFilter.TabIndex = 3
        Me.chkCustomFilter.Text = "Custom"
        Me.chkCustomFilter.UseVisualStyleBackColor = True
        '
        'panBasicFilter
        '
        Me.panBasicFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panBasicFilter.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.panBasicFilter.Controls.Add(Me.txtValue)
        Me.panBasicFilter.Controls.Add(Me.cboOperator)
        Me.panBasicFilter.Controls.Add(Me.cboField)
        Me.panBasicFilter.Controls.Add(Me.rdoInclude)
        Me.panBasicFilter.Controls.Add(Me.rdoExclude)
        Me.panBasicFilter.Location = New System.Drawing.Point(6, 15)
        Me.panBasicFilter.Name = "panBasicFilter"
        Me.panBasicFilter.Size = New System.Drawing.Size(410, 46)
        Me.panBasicFilter.TabIndex = 2
        '
        'txtValue
        '
        Me.txtValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValue.Location = New System.Drawing.Point(249, 12)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(158, 21)
        Me.txtValue.TabIndex = 4
        '
        'cboOperator
        '
        Me.cboOperator.FormattingEnabled = True
        Me.cboOperator.Items.AddRange(New Object() {"=", "!=", "contains"})
        Me.cboOperator.Location = New System.Drawing.Point(160, 12)
        Me.cboOperator.Name = "cboOperator"
        Me.cboOperator.Size = New System.Drawing.Size(83, 20)
        Me.cboOperator.TabIndex = 3
        Me.cboOperator.Text = "="
        '
        'cboField
        '
        Me.cboField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField.FormattingEnabled = True
        Me.cboField.Items.AddRange(New Object() {"layer", "starttime", "endtime", "style", "actor", "effect", "text"})
        Me.cboField.Location = New System.Drawing.Point(76, 12)
        Me.cboField.Name = "cboField"
        Me.cboField.Size = New System.Drawing.Size(78, 20)
        Me.cboField.TabIndex = 2
        '
        'rdoInclude
        '
        Me.rdoInclude.AutoSize = True
        Me.rdoInclude.Checked = True
        Me.rdoInclude.Location = New System.Drawing.Point(5, 4)
        Me.rdoInclude.Name = "rdoInclude"
        Me.rdoInclude.Size = New System.Drawing.Size(65, 16)
        Me.rdoInclude.TabIndex = 0
        Me.rdoInclude.TabStop = True
        Me.rdoInclude.Text = "Include"
        Me.rdoInclude.UseVisualStyleBackColor = True
        '
        'rdoExclude
        '
        Me.rdoExclude.AutoSize = True
        Me.rdoExclude.Location = New System.Drawing.Point(5, 26)
        Me.rdoExclude.Name = "rdoExclude"
        Me.rdoExclude.Size = New System.Drawing.Size(65, 16)
        Me.rdoExclude.TabIndex = 1
        Me.rdoExclude.Text = "Exclude"
        Me.rdoExclude.UseVisualStyleBackColor = True
        '
        'btnProceed
        '
        Me.btnProceed.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnProceed.Location = New System.Drawing.Point(72, 366)
        Me.btnProceed.Name = "btnProceed"
        Me.btnProceed.Size = New System.Drawing.Size(75, 23)
        Me.btnProceed.TabIndex = 10
        Me.btnProceed.Text = "Proceed"
        Me.btnProceed.UseVisualStyleBackColor = True
        '
        'btnAbout
        '
        Me.btnAbout.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnAbout.Location = New System.Drawing.Point(302, 366)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(75, 23)
        Me.btnAbout.TabIndex = 12
        Me.btnAbout.Text = "About"
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'btnGenerateBatch
        '
        Me.btnGenerateBatch.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnGenerateBatch.Location = New System.Drawing.Point(160, 366)
        Me.btnGenerateBatch.Name = "btnGenerateBatch"
        Me.btnGenerateBatch.Size = New System.Drawing.Size(129, 23)
        Me.btnGenerateBatch.TabIndex = 11
        Me.btnGenerateBatch.Text = "Generate batch file"
        Me.btnGenerateBatch.UseVisualStyleBackColor = True
        '
        'chkRandomFN
        '
        Me.chkRandomFN.AutoSize = True
        Me.chkRandomFN.Location = New System.Drawing.Point(12, 253)
        Me.chkRandomFN.Name = "chkRandomFN"
        Me.chkRandomFN.Size = New System.Drawing.Size(138, 16)
        Me.chkRandomFN.TabIndex = 8
        Me.chkRandomFN.Text = "Randomize font name"
        Me.chkRandomFN.UseVisualStyleBackColor = True
        '
        'gbRndFN
        '
        Me.gbRndFN.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbRndFN.Controls.Add(Me.btnRemoveAssocSubs)
        Me.gbRndFN.Controls.Add(Me.btnAddAssocSubs)
        Me.gbRndFN.Controls.Add(Me.lstAssocSubs)
        Me.gbRndFN.Enabled = False
        Me.gbRndFN.Location = New System.Drawing.Point(14, 275)
        Me.gbRndFN.Name = "gbRndFN"
        Me.gbRndFN.Size = New System.Drawing.Size(422, 85)
        Me.gbRndFN.TabIndex = 9
        Me.gbRndFN.TabStop = False
        Me.gbRndFN.Text = "Associated Subtitles"
        '
        'btnRemoveAssocSubs
        '
        Me.btnRemoveAssocSubs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveAssocSubs.Location = New System.Drawing.Point(337, 49)
        Me.btnRemoveAssocSubs.Name = "btnRemoveAssocSubs"
        Me.btnRemoveAssocSubs.Size = New System.Drawing.Size(75, 23)
        Me.btnRemoveAssocSubs.TabIndex = 2
        Me.btnRemoveAssocSubs.Text = "Remove"
        Me.btnRemoveAssocSubs.UseVisualStyleBackColor = True
        '
        'btnAddAssocSubs
        '
        Me.btnAddAssocSubs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddAssocSubs.Location = New System.Drawing.Point(337, 20)
        Me.btnAddAssocSubs.Name = "btnAddAssocSubs"
        Me.btnAddAssocSubs.Size = New System.Drawing.Size(75, 23)
        Me.btnAddAssocSubs.TabIndex = 1
        Me.btnAddAssocSubs.Text = "Add"
        Me.btnAddAssocSubs.UseVisualStyleBackColor = True
        '
        'lstAssocSubs
        '
        Me.lstAssocSubs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAssocSubs.FormattingEnabled = True
        Me.lstAssocSubs.HorizontalScrollbar = True
        Me.lstAssocSubs.ItemHeight = 12
        Me.lstAssocSubs.Location = New System.Drawing.Point(6, 20)
        Me.lstAssocSubs.Name = "lstAssocSubs"
        Me.lstAssocSubs.Size = New System.Drawing.Size(325, 52)
        Me.lstAssocSubs.TabIndex = 0
        '
        'chkSaveLog
        '
        Me.chkSaveLog.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkSaveLog.AutoSize = True
        Me.chkSaveLog.Location = New System.Drawing.Point(193, 132)
        Me.chkSaveLog.Name = "chkSaveLog"
        Me.chkSaveLog.Size = New System.Drawing.Size(72, 16)
        Me.chkSaveLog.TabIndex = 5
        Me.chkSaveLog.Text = "Save log"
        Me.chkSaveLog.UseVisualStyleBackColor = True
        '
        'nmTTCIndex
        '
        Me.nmTTCIndex.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nmTTCIndex.Enabled = False
        Me.nmTTCIndex.Location = New System.Drawing.Point(381, 131)
        Me.nmTTCIndex.Name = "nmTTCIndex"
        Me.nmTTCIndex.Size = New System.Drawing.Size(55, 21)
        Me.nmTTCIndex.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(286, 133)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 12)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "TTC font index"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSourceFont, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtNewFont, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtCharList, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cboEncoding, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnBrowseSourceFont, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnBrowseCharList, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnBrowseNewFont, 2, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(424, 114)
        Me.TableLayoutPanel1.TabIndex = 21
        '
        'btnBrowseNewFont
        '
        Me.btnBrowseNewFont.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBrowseNewFont.Location = New System.Drawing.Point(346, 32)
        Me.btnBrowseNewFont.Name = "btnBrowseNewFont"
        Me.btnBrowseNewFont.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseNewFont.TabIndex = 5
        Me.btnBrowseNewFont.Text = "Browse"
        Me.btnBrowseNewFont.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(448, 398)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.nmTTCIndex)
        Me.Controls.Add(Me.chkSaveLog)
        Me.Controls.Add(Me.gbRndFN)
        Me.Controls.Add(Me.chkRandomFN)
        Me.Controls.Add(Me.btnGenerateBatch)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnProceed)
        Me.Controls.Add(Me.gbFilter)
        Me.Controls.Add(Me.chkEnableFilter)
        Me.Name = "Form1"
        Me.Text = "Font Subset GUI"
        Me.gbFilter.ResumeLayout(False)
        Me.gbFilter.PerformLayout()
        Me.panBasicFilter.ResumeLayout(False)
        Me.panBasicFilter.PerformLayout()
        Me.gbRndFN.ResumeLayout(False)
        CType(Me.nmTTCIndex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSourceFont As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseSourceFont As System.Windows.Forms.Button
    Friend WithEvents txtNewFont As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseCharList As System.Windows.Forms.Button
    Friend WithEvents txtCharList As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboEncoding As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkEnableFilter As System.Windows.Forms.CheckBox
    Friend WithEvents gbFilter As System.Windows.Forms.GroupBox
    Friend WithEvents panBasicFilter As System.Windows.Forms.Panel
    Friend WithEvents rdoInclude As System.Windows.Forms.RadioButton
    Friend WithEvents rdoExclude As System.Windows.Forms.RadioButton
    Friend WithEvents cboField As System.Windows.Forms.ComboBox
    Friend WithEvents cboOperator As System.Windows.Forms.ComboBox
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents chkCustomFilter As System.Windows.Forms.CheckBox
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents btnProceed As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents btnGenerateBatch As System.Windows.Forms.Button
    Friend WithEvents chkRandomFN As System.Windows.Forms.CheckBox
    Friend WithEvents gbRndFN As System.Windows.Forms.GroupBox
    Friend WithEvents lstAssocSubs As System.Windows.Forms.ListBox
    Friend WithEvents btnRemoveAssocSubs As System.Windows.Forms.Button
    Friend WithEvents btnAddAssocSubs As System.Windows.Forms.Button
    Friend WithEvents chkSaveLog As System.Windows.Forms.CheckBox
    Friend WithEvents nmTTCIndex As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnBrowseNewFont As System.Windows.Forms.Button

End Class
