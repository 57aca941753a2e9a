<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.Button_Wyloguj = New System.Windows.Forms.Button()
        Me.DGV_Dok = New System.Windows.Forms.DataGridView()
        Me.DGV_DokumentID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dokument = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dok_EAN128 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_Kasuj = New System.Windows.Forms.Button()
        Me.Button_Kasuj_All = New System.Windows.Forms.Button()
        Me.TextBox_Szukaj = New System.Windows.Forms.TextBox()
        Me.Button_Wyczysc = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label_Operator = New System.Windows.Forms.Label()
        CType(Me.DGV_Dok, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(132, 174)
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Enabled = False
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Zapisz.Image = CType(resources.GetObject("Button_Zapisz.Image"), System.Drawing.Image)
        Me.Button_Zapisz.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.Location = New System.Drawing.Point(279, 304)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(197, 48)
        Me.Button_Zapisz.TabIndex = 83
        Me.Button_Zapisz.Text = "Zapisz do Optimy"
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'Button_Wyloguj
        '
        Me.Button_Wyloguj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Wyloguj.BackgroundImage = CType(resources.GetObject("Button_Wyloguj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wyloguj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wyloguj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Wyloguj.Image = CType(resources.GetObject("Button_Wyloguj.Image"), System.Drawing.Image)
        Me.Button_Wyloguj.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wyloguj.Location = New System.Drawing.Point(482, 304)
        Me.Button_Wyloguj.Name = "Button_Wyloguj"
        Me.Button_Wyloguj.Size = New System.Drawing.Size(105, 48)
        Me.Button_Wyloguj.TabIndex = 125
        Me.Button_Wyloguj.Text = "Wyloguj"
        Me.Button_Wyloguj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wyloguj.UseVisualStyleBackColor = True
        '
        'DGV_Dok
        '
        Me.DGV_Dok.AccessibleName = ""
        Me.DGV_Dok.AllowUserToAddRows = False
        Me.DGV_Dok.AllowUserToDeleteRows = False
        Me.DGV_Dok.AllowUserToResizeRows = False
        Me.DGV_Dok.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_Dok.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DGV_Dok.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Dok.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dok.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_Dok.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Dok.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_DokumentID, Me.DGV_Dokument, Me.DGV_Data, Me.DGV_Dok_EAN128})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Dok.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_Dok.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DGV_Dok.EnableHeadersVisualStyles = False
        Me.DGV_Dok.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Dok.Location = New System.Drawing.Point(9, 61)
        Me.DGV_Dok.Margin = New System.Windows.Forms.Padding(0)
        Me.DGV_Dok.MultiSelect = False
        Me.DGV_Dok.Name = "DGV_Dok"
        Me.DGV_Dok.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dok.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_Dok.RowHeadersVisible = False
        Me.DGV_Dok.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Dok.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV_Dok.RowTemplate.Height = 18
        Me.DGV_Dok.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Dok.Size = New System.Drawing.Size(578, 212)
        Me.DGV_Dok.TabIndex = 126
        Me.DGV_Dok.TabStop = False
        '
        'DGV_DokumentID
        '
        Me.DGV_DokumentID.DataPropertyName = "trn_trnid"
        Me.DGV_DokumentID.HeaderText = "ID"
        Me.DGV_DokumentID.Name = "DGV_DokumentID"
        Me.DGV_DokumentID.ReadOnly = True
        Me.DGV_DokumentID.Visible = False
        '
        'DGV_Dokument
        '
        Me.DGV_Dokument.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DGV_Dokument.HeaderText = "Dokument"
        Me.DGV_Dokument.Name = "DGV_Dokument"
        Me.DGV_Dokument.ReadOnly = True
        '
        'DGV_Data
        '
        Me.DGV_Data.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.Format = "d"
        DataGridViewCellStyle5.NullValue = Nothing
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Data.DefaultCellStyle = DataGridViewCellStyle5
        Me.DGV_Data.HeaderText = "Data dokumentu"
        Me.DGV_Data.Name = "DGV_Data"
        Me.DGV_Data.ReadOnly = True
        Me.DGV_Data.Width = 131
        '
        'DGV_Dok_EAN128
        '
        Me.DGV_Dok_EAN128.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DGV_Dok_EAN128.HeaderText = "Wprowadzony kod"
        Me.DGV_Dok_EAN128.Name = "DGV_Dok_EAN128"
        Me.DGV_Dok_EAN128.ReadOnly = True
        Me.DGV_Dok_EAN128.Width = 145
        '
        'Button_Kasuj
        '
        Me.Button_Kasuj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Kasuj.BackgroundImage = CType(resources.GetObject("Button_Kasuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Kasuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Kasuj.Enabled = False
        Me.Button_Kasuj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Kasuj.Image = CType(resources.GetObject("Button_Kasuj.Image"), System.Drawing.Image)
        Me.Button_Kasuj.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Kasuj.Location = New System.Drawing.Point(144, 304)
        Me.Button_Kasuj.Name = "Button_Kasuj"
        Me.Button_Kasuj.Size = New System.Drawing.Size(129, 48)
        Me.Button_Kasuj.TabIndex = 127
        Me.Button_Kasuj.Text = "Usuń zaznaczony"
        Me.Button_Kasuj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Kasuj.UseVisualStyleBackColor = True
        '
        'Button_Kasuj_All
        '
        Me.Button_Kasuj_All.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Kasuj_All.BackgroundImage = CType(resources.GetObject("Button_Kasuj_All.BackgroundImage"), System.Drawing.Image)
        Me.Button_Kasuj_All.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Kasuj_All.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Kasuj_All.Image = CType(resources.GetObject("Button_Kasuj_All.Image"), System.Drawing.Image)
        Me.Button_Kasuj_All.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Kasuj_All.Location = New System.Drawing.Point(9, 304)
        Me.Button_Kasuj_All.Name = "Button_Kasuj_All"
        Me.Button_Kasuj_All.Size = New System.Drawing.Size(129, 48)
        Me.Button_Kasuj_All.TabIndex = 128
        Me.Button_Kasuj_All.Text = "Usuń wszystkie"
        Me.Button_Kasuj_All.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Kasuj_All.UseVisualStyleBackColor = True
        '
        'TextBox_Szukaj
        '
        Me.TextBox_Szukaj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Szukaj.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Szukaj.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Szukaj.Location = New System.Drawing.Point(57, 276)
        Me.TextBox_Szukaj.Name = "TextBox_Szukaj"
        Me.TextBox_Szukaj.Size = New System.Drawing.Size(500, 22)
        Me.TextBox_Szukaj.TabIndex = 0
        '
        'Button_Wyczysc
        '
        Me.Button_Wyczysc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Wyczysc.BackgroundImage = CType(resources.GetObject("Button_Wyczysc.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wyczysc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wyczysc.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Wyczysc.Image = CType(resources.GetObject("Button_Wyczysc.Image"), System.Drawing.Image)
        Me.Button_Wyczysc.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wyczysc.Location = New System.Drawing.Point(563, 276)
        Me.Button_Wyczysc.Name = "Button_Wyczysc"
        Me.Button_Wyczysc.Size = New System.Drawing.Size(24, 24)
        Me.Button_Wyczysc.TabIndex = 130
        Me.Button_Wyczysc.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wyczysc.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 284)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 131
        Me.Label1.Text = "Szukaj"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(12, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 13)
        Me.Label2.TabIndex = 132
        Me.Label2.Text = "Jesteś zalogowany jako:"
        '
        'Label_Operator
        '
        Me.Label_Operator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Operator.BackColor = System.Drawing.Color.White
        Me.Label_Operator.Location = New System.Drawing.Point(140, 32)
        Me.Label_Operator.Name = "Label_Operator"
        Me.Label_Operator.Size = New System.Drawing.Size(447, 19)
        Me.Label_Operator.TabIndex = 133
        Me.Label_Operator.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(596, 390)
        Me.Controls.Add(Me.Label_Operator)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button_Wyczysc)
        Me.Controls.Add(Me.TextBox_Szukaj)
        Me.Controls.Add(Me.Button_Kasuj_All)
        Me.Controls.Add(Me.Button_Kasuj)
        Me.Controls.Add(Me.DGV_Dok)
        Me.Controls.Add(Me.Button_Wyloguj)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(602, 396)
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Oznaczenie FA"
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.Button_Wyloguj, 0)
        Me.Controls.SetChildIndex(Me.DGV_Dok, 0)
        Me.Controls.SetChildIndex(Me.Button_Kasuj, 0)
        Me.Controls.SetChildIndex(Me.Button_Kasuj_All, 0)
        Me.Controls.SetChildIndex(Me.TextBox_Szukaj, 0)
        Me.Controls.SetChildIndex(Me.Button_Wyczysc, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label_Operator, 0)
        CType(Me.DGV_Dok, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Button_Zapisz As System.Windows.Forms.Button
    Public WithEvents Button_Wyloguj As System.Windows.Forms.Button
    Public WithEvents DGV_Dok As System.Windows.Forms.DataGridView
    Public WithEvents Button_Kasuj As System.Windows.Forms.Button
    Public WithEvents Button_Kasuj_All As System.Windows.Forms.Button
    Friend WithEvents TextBox_Szukaj As System.Windows.Forms.TextBox
    Public WithEvents Button_Wyczysc As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label_Operator As System.Windows.Forms.Label
    Friend WithEvents DGV_DokumentID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Dokument As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Data As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Dok_EAN128 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
