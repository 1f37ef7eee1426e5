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
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.lblPasso6 = New System.Windows.Forms.Label()
        Me.btnExibirDados = New System.Windows.Forms.Button()
        Me.lblSeta5 = New System.Windows.Forms.Label()
        Me.lblPasso5 = New System.Windows.Forms.Label()
        Me.btnPopularTabela = New System.Windows.Forms.Button()
        Me.lblSeta4 = New System.Windows.Forms.Label()
        Me.lblPasso4 = New System.Windows.Forms.Label()
        Me.btnCriarView = New System.Windows.Forms.Button()
        Me.lblSeta3 = New System.Windows.Forms.Label()
        Me.lblPasso3 = New System.Windows.Forms.Label()
        Me.btnCriarSP = New System.Windows.Forms.Button()
        Me.lblSeta2 = New System.Windows.Forms.Label()
        Me.lblPasso2 = New System.Windows.Forms.Label()
        Me.btnCriarTabela = New System.Windows.Forms.Button()
        Me.lblSeta1 = New System.Windows.Forms.Label()
        Me.lblPasso1 = New System.Windows.Forms.Label()
        Me.btnCriarDB = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgvDados = New System.Windows.Forms.DataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.fileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.exitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgvDados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPasso6
        '
        Me.lblPasso6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasso6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPasso6.Location = New System.Drawing.Point(342, 182)
        Me.lblPasso6.Name = "lblPasso6"
        Me.lblPasso6.Size = New System.Drawing.Size(16, 23)
        Me.lblPasso6.TabIndex = 55
        Me.lblPasso6.Text = "6."
        '
        'btnExibirDados
        '
        Me.btnExibirDados.BackColor = System.Drawing.Color.White
        Me.btnExibirDados.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExibirDados.ForeColor = System.Drawing.Color.Black
        Me.btnExibirDados.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnExibirDados.Location = New System.Drawing.Point(358, 174)
        Me.btnExibirDados.Name = "btnExibirDados"
        Me.btnExibirDados.Size = New System.Drawing.Size(104, 76)
        Me.btnExibirDados.TabIndex = 54
        Me.btnExibirDados.Text = "&Exibir Dados"
        Me.btnExibirDados.UseVisualStyleBackColor = False
        '
        'lblSeta5
        '
        Me.lblSeta5.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeta5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSeta5.Location = New System.Drawing.Point(312, 179)
        Me.lblSeta5.Name = "lblSeta5"
        Me.lblSeta5.Size = New System.Drawing.Size(31, 23)
        Me.lblSeta5.TabIndex = 53
        Me.lblSeta5.Text = ">>"
        '
        'lblPasso5
        '
        Me.lblPasso5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasso5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPasso5.Location = New System.Drawing.Point(182, 182)
        Me.lblPasso5.Margin = New System.Windows.Forms.Padding(1, 3, 2, 3)
        Me.lblPasso5.Name = "lblPasso5"
        Me.lblPasso5.Size = New System.Drawing.Size(16, 23)
        Me.lblPasso5.TabIndex = 52
        Me.lblPasso5.Text = "5."
        '
        'btnPopularTabela
        '
        Me.btnPopularTabela.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPopularTabela.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPopularTabela.ForeColor = System.Drawing.Color.Black
        Me.btnPopularTabela.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnPopularTabela.Location = New System.Drawing.Point(202, 174)
        Me.btnPopularTabela.Margin = New System.Windows.Forms.Padding(2, 3, 3, 3)
        Me.btnPopularTabela.Name = "btnPopularTabela"
        Me.btnPopularTabela.Size = New System.Drawing.Size(104, 76)
        Me.btnPopularTabela.TabIndex = 51
        Me.btnPopularTabela.Text = "&Popular Tabela"
        Me.btnPopularTabela.UseVisualStyleBackColor = False
        '
        'lblSeta4
        '
        Me.lblSeta4.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeta4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSeta4.Location = New System.Drawing.Point(149, 179)
        Me.lblSeta4.Margin = New System.Windows.Forms.Padding(3, 3, 1, 3)
        Me.lblSeta4.Name = "lblSeta4"
        Me.lblSeta4.Size = New System.Drawing.Size(31, 23)
        Me.lblSeta4.TabIndex = 50
        Me.lblSeta4.Text = ">>"
        '
        'lblPasso4
        '
        Me.lblPasso4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasso4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPasso4.Location = New System.Drawing.Point(18, 182)
        Me.lblPasso4.Name = "lblPasso4"
        Me.lblPasso4.Size = New System.Drawing.Size(16, 23)
        Me.lblPasso4.TabIndex = 49
        Me.lblPasso4.Text = "4."
        '
        'btnCriarView
        '
        Me.btnCriarView.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnCriarView.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCriarView.ForeColor = System.Drawing.Color.Black
        Me.btnCriarView.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCriarView.Location = New System.Drawing.Point(38, 175)
        Me.btnCriarView.Name = "btnCriarView"
        Me.btnCriarView.Size = New System.Drawing.Size(104, 75)
        Me.btnCriarView.TabIndex = 48
        Me.btnCriarView.Text = "Criar &View"
        Me.btnCriarView.UseVisualStyleBackColor = False
        '
        'lblSeta3
        '
        Me.lblSeta3.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeta3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSeta3.Location = New System.Drawing.Point(473, 75)
        Me.lblSeta3.Name = "lblSeta3"
        Me.lblSeta3.Size = New System.Drawing.Size(31, 23)
        Me.lblSeta3.TabIndex = 47
        Me.lblSeta3.Text = ">>"
        '
        'lblPasso3
        '
        Me.lblPasso3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasso3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPasso3.Location = New System.Drawing.Point(342, 78)
        Me.lblPasso3.Name = "lblPasso3"
        Me.lblPasso3.Size = New System.Drawing.Size(16, 23)
        Me.lblPasso3.TabIndex = 46
        Me.lblPasso3.Text = "3."
        '
        'btnCriarSP
        '
        Me.btnCriarSP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCriarSP.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCriarSP.ForeColor = System.Drawing.Color.Black
        Me.btnCriarSP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCriarSP.Location = New System.Drawing.Point(358, 70)
        Me.btnCriarSP.Name = "btnCriarSP"
        Me.btnCriarSP.Size = New System.Drawing.Size(104, 73)
        Me.btnCriarSP.TabIndex = 45
        Me.btnCriarSP.Text = "Criar &Stored Procedure"
        Me.btnCriarSP.UseVisualStyleBackColor = False
        '
        'lblSeta2
        '
        Me.lblSeta2.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeta2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSeta2.Location = New System.Drawing.Point(312, 75)
        Me.lblSeta2.Name = "lblSeta2"
        Me.lblSeta2.Size = New System.Drawing.Size(31, 23)
        Me.lblSeta2.TabIndex = 44
        Me.lblSeta2.Text = ">>"
        '
        'lblPasso2
        '
        Me.lblPasso2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasso2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPasso2.Location = New System.Drawing.Point(181, 78)
        Me.lblPasso2.Margin = New System.Windows.Forms.Padding(0, 3, 2, 3)
        Me.lblPasso2.Name = "lblPasso2"
        Me.lblPasso2.Size = New System.Drawing.Size(16, 23)
        Me.lblPasso2.TabIndex = 43
        Me.lblPasso2.Text = "2."
        '
        'btnCriarTabela
        '
        Me.btnCriarTabela.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCriarTabela.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCriarTabela.ForeColor = System.Drawing.Color.Black
        Me.btnCriarTabela.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCriarTabela.Location = New System.Drawing.Point(201, 70)
        Me.btnCriarTabela.Margin = New System.Windows.Forms.Padding(2, 3, 3, 3)
        Me.btnCriarTabela.Name = "btnCriarTabela"
        Me.btnCriarTabela.Size = New System.Drawing.Size(104, 73)
        Me.btnCriarTabela.TabIndex = 42
        Me.btnCriarTabela.Text = "Criar &Tabela"
        Me.btnCriarTabela.UseVisualStyleBackColor = False
        '
        'lblSeta1
        '
        Me.lblSeta1.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeta1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSeta1.Location = New System.Drawing.Point(149, 74)
        Me.lblSeta1.Margin = New System.Windows.Forms.Padding(3, 3, 1, 3)
        Me.lblSeta1.Name = "lblSeta1"
        Me.lblSeta1.Size = New System.Drawing.Size(31, 23)
        Me.lblSeta1.TabIndex = 41
        Me.lblSeta1.Text = ">>"
        '
        'lblPasso1
        '
        Me.lblPasso1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasso1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPasso1.Location = New System.Drawing.Point(18, 77)
        Me.lblPasso1.Name = "lblPasso1"
        Me.lblPasso1.Size = New System.Drawing.Size(16, 23)
        Me.lblPasso1.TabIndex = 40
        Me.lblPasso1.Text = "1."
        '
        'btnCriarDB
        '
        Me.btnCriarDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCriarDB.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCriarDB.ForeColor = System.Drawing.Color.Black
        Me.btnCriarDB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCriarDB.Location = New System.Drawing.Point(38, 70)
        Me.btnCriarDB.Name = "btnCriarDB"
        Me.btnCriarDB.Size = New System.Drawing.Size(104, 73)
        Me.btnCriarDB.TabIndex = 39
        Me.btnCriarDB.Text = "Criar &Banco de Dados"
        Me.btnCriarDB.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(14, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 23)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Banco de dados Demo"
        '
        'dgvDados
        '
        Me.dgvDados.Location = New System.Drawing.Point(38, 281)
        Me.dgvDados.Name = "dgvDados"
        Me.dgvDados.Size = New System.Drawing.Size(518, 281)
        Me.dgvDados.TabIndex = 57
        Me.dgvDados.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.fileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(566, 24)
        Me.MenuStrip1.TabIndex = 58
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'fileToolStripMenuItem
        '
        Me.fileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.exitToolStripMenuItem})
        Me.fileToolStripMenuItem.Name = "fileToolStripMenuItem"
        Me.fileToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.fileToolStripMenuItem.Text = "&Arquivo"
        '
        'exitToolStripMenuItem
        '
        Me.exitToolStripMenuItem.Name = "exitToolStripMenuItem"
        Me.exitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.exitToolStripMenuItem.Text = "&Sair"
        '
        'Form1
        '
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(566, 587)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.dgvDados)
        Me.Controls.Add(Me.lblPasso6)
        Me.Controls.Add(Me.btnExibirDados)
        Me.Controls.Add(Me.lblSeta5)
        Me.Controls.Add(Me.lblPasso5)
        Me.Controls.Add(Me.btnPopularTabela)
        Me.Controls.Add(Me.lblSeta4)
        Me.Controls.Add(Me.lblPasso4)
        Me.Controls.Add(Me.btnCriarView)
        Me.Controls.Add(Me.lblSeta3)
        Me.Controls.Add(Me.lblPasso3)
        Me.Controls.Add(Me.btnCriarSP)
        Me.Controls.Add(Me.lblSeta2)
        Me.Controls.Add(Me.lblPasso2)
        Me.Controls.Add(Me.btnCriarTabela)
        Me.Controls.Add(Me.lblSeta1)
        Me.Controls.Add(Me.lblPasso1)
        Me.Controls.Add(Me.btnCriarDB)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Criando banco de dados"
        CType(Me.dgvDados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPasso6 As System.Windows.Forms.Label
    Friend WithEvents btnExibirDados As System.Windows.Forms.Button
    Friend WithEvents lblSeta5 As System.Windows.Forms.Label
    Friend WithEvents lblPasso5 As System.Windows.Forms.Label
    Friend WithEvents btnPopularTabela As System.Windows.Forms.Button
    Friend WithEvents lblSeta4 As System.Windows.Forms.Label
    Friend WithEvents lblPasso4 As System.Windows.Forms.Label
    Friend WithEvents btnCriarView As System.Windows.Forms.Button
    Friend WithEvents lblSeta3 As System.Windows.Forms.Label
    Friend WithEvents lblPasso3 As System.Windows.Forms.Label
    Friend WithEvents btnCriarSP As System.Windows.Forms.Button
    Friend WithEvents lblSeta2 As System.Windows.Forms.Label
    Friend WithEvents lblPasso2 As System.Windows.Forms.Label
    Friend WithEvents btnCriarTabela As System.Windows.Forms.Button
    Friend WithEvents lblSeta1 As System.Windows.Forms.Label
    Friend WithEvents lblPasso1 As System.Windows.Forms.Label
    Friend WithEvents btnCriarDB As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvDados As System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents fileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents exitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
