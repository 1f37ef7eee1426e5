' Drives a six-step wizard that builds a sample SQL Server database. Each button runs one batch:
' it creates the TesteDB database, the Contato table, the AdicionaContatos procedure and the
' GetContatos view, then runs the procedure and finally shows the view's rows in a grid. Steps
' unlock in order: a handler that succeeds shows the next arrow label and enables the next step's
' label and button, while ResetarUI disables steps two through six and clears the grid. Every
' handler opens its own SqlConnection from connectionString and closes it in Finally, so no
' connection is shared between steps. The creation steps drop their object first, so they can be
' rerun.
Imports System.Data.SqlClient

Public Class Form1

    Protected Const SqlConnectionString As String = "Server=(local);DataBase=;Integrated Security=SSPI"

    Protected Const MensagemErroConexao As String = "Para executar este exemplo você tem que ter o SQL Server " + _
            "instalado.  Para instruções de instalação veja o arquivo de documentação."

    ''' <summary>
    ''' Set after the first successful database creation. CriarBancoDados shows the Status window
    ''' only while this is False, so later recreations run without it.
    ''' </summary>
    Protected JaEstaConectado As Boolean = False
    Protected JaCriouTabela As Boolean = False
    ''' <summary>
    ''' Every handler builds its connection from this field, so changing it redirects all steps at
    ''' once.
    ''' </summary>
    Protected connectionString As String = SqlConnectionString

    ''' <summary>
    ''' Shared default instance handed out by GetInstance. It is replaced once it has been disposed,
    ''' for example after the form was closed.
    ''' </summary>
    Shared m_DefaultInstance As Form1
    Shared m_SyncObject As New Object

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Friend Shared ReadOnly Property GetInstance() As Form1

        Get

            ' Double-checked lock: the outer test skips locking in the common case. The inner test
            ' repeats it under m_SyncObject, so two threads that both saw Nothing create only one
            ' form.
            If m_DefaultInstance Is Nothing OrElse m_DefaultInstance.IsDisposed Then

                SyncLock m_SyncObject

                    If m_DefaultInstance Is Nothing OrElse m_DefaultInstance.IsDisposed Then
                        m_DefaultInstance = New Form1()
                    End If
                End SyncLock
            End If
            Return m_DefaultInstance
        End Get

    End Property

    Private Sub btnCriarDB_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles btnCriarDB.Click

        ' btnCriarTabela is enabled only after a successful creation, so it tells whether later
        ' steps may already exist; dropping the database would destroy their objects, hence the
        ' confirmation.
        If btnCriarTabela.Enabled Then

            Dim result As DialogResult = MessageBox.Show("Recriando o banco de " + _
            "dadaos irá desfazer os outros passos da criação do objeto " + _
            "banco de dados realizados . Deseja continuar ?", "Re-Criação do " + _
            "Banco de dados Alerta", System.Windows.Forms.MessageBoxButtons.YesNo, _
            System.Windows.Forms.MessageBoxIcon.Warning)

            If result = System.Windows.Forms.DialogResult.Yes Then
                ' ResetarUI runs before creation so that, if creation fails, steps two onward stay
                ' disabled.
                ResetarUI()
                CriarBancoDados()
            End If

        Else

            CriarBancoDados()

        End If

    End Sub

    Private Sub CriarBancoDados()

        Dim SqlCreateDBQuery As String

        ' Drops TesteDB if sysdatabases already lists it, then creates it anew, so the step works
        ' the same on a first run and on a rerun.
        SqlCreateDBQuery = _
        "IF EXISTS (SELECT * FROM master.dbo.sysdatabases WHERE Name = " + _
        " 'TesteDB' )" + vbCrLf + _
        "DROP DATABASE  TesteDB" + vbCrLf + _
        "CREATE DATABASE TesteDB"

        Dim confStatus As New Status

        If JaEstaConectado = False Then
            confStatus.Show("Se conectando ao SQL Server...")
        End If

        Dim myConn As New SqlConnection(connectionString)

        Try

            Dim myCommand As New SqlCommand(SqlCreateDBQuery, myConn)
            myConn.Open()
            myCommand.ExecuteNonQuery()
            ' On success both this Close and the one in Finally run; closing an already closed
            ' SqlConnection does nothing.
            myConn.Close()

            JaEstaConectado = True
            JaCriouTabela = True
            confStatus.Close()

            ' Unlocks step two only after the batch succeeded; a failure jumps to a Catch and
            ' leaves it disabled.
            lblSeta1.Visible = True
            lblPasso2.Enabled = True
            btnCriarTabela.Enabled = True

            MsgBox("Banco de dados TesteDB  criado com sucesso.", MsgBoxStyle.OkOnly, "Status da Criação do Banco de dados")

        Catch exc As SqlException

            ' Either failure closes the Status window and leaves JaEstaConectado unchanged, so the
            ' next attempt shows the window again.
            confStatus.Close()
            MsgBox(exc.Message, MsgBoxStyle.OkOnly, "Erro SQL Exception")

        Catch exf As Exception

            confStatus.Close()
            MsgBox(exf.Message, MsgBoxStyle.OkOnly, "A conexão falhou...")

        Finally

            myConn.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Returns the wizard to step one. For each of steps two to six it hides the arrow label and
    ''' disables the step label and button. It then hides the grid and drops its data and columns;
    ''' without Columns.Clear, btnExibirDados_Click would add a second set of four columns.
    ''' </summary>
    Private Sub ResetarUI()

        Me.lblSeta1.Visible = False
        Me.lblPasso2.Enabled = False
        Me.btnCriarTabela.Enabled = False

        Me.lblSeta2.Visible = False
        Me.lblPasso3.Enabled = False
        Me.btnCriarSP.Enabled = False

        Me.lblSeta3.Visible = False
        Me.lblPasso4.Enabled = False
        Me.btnCriarView.Enabled = False

        Me.lblSeta4.Visible = False
        Me.lblPasso5.Enabled = False
        Me.btnPopularTabela.Enabled = False

        Me.lblSeta5.Visible = False
        Me.lblPasso6.Enabled = False
        Me.btnExibirDados.Enabled = False

        With Me.dgvDados
            .Visible = False
            .DataSource = Nothing
            .Columns.Clear()
        End With

    End Sub

    Private Sub btnCriarTabela_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles btnCriarTabela.Click

        Dim SqlTabelaQueryString As String
        ' USE switches the connection to TesteDB so the unqualified CREATE TABLE lands there. Type
        ' 'u' in sysobjects matches user tables, so only a table named Contato is dropped.
        SqlTabelaQueryString = "USE TesteDB" + vbCrLf + _
        "IF EXISTS (SELECT * FROM TesteDB.dbo.sysobjects WHERE Name = " + _
        "'Contato' AND TYPE = 'u')" + vbCrLf + "BEGIN" + vbCrLf + _
        "DROP TABLE TesteDB.dbo.Contato" + vbCrLf + "END" + vbCrLf + _
        "CREATE TABLE Contato (ContatoID Int NOT NULL," + _
        "Nome NVarChar(40) NOT NULL,Sobrenome NVarChar(40) " + _
        "NOT NULL,Endereco NVarChar(100) NOT NULL)"

        Dim myConn As New SqlConnection(connectionString)

        Try

            Dim myCommand As New SqlCommand(SqlTabelaQueryString, myConn)
            myConn.Open()
            myCommand.ExecuteNonQuery()
            myConn.Close()

            Me.lblSeta2.Visible = True
            Me.lblPasso3.Enabled = True
            Me.btnCriarSP.Enabled = True
            MessageBox.Show("Tabela 'Contato' criada com sucesso.", _
                            "Status da criação da Tabela", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch exc As SqlException

            MessageBox.Show(exc.ToString, "Erro SQL Exception!", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            myConn.Close()

        End Try

    End Sub

    Private Sub btnCriarSP_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles btnCriarSP.Click

        Dim SqlSPQueryString As String
        Dim myConn As New SqlConnection(connectionString)

        ' The drop runs as its own batch because CREATE PROCEDURE must be the first statement of a
        ' batch. The second Try reuses the same open connection and command, which are still in
        ' TesteDB from this USE.
        SqlSPQueryString = "USE TesteDB" & vbCrLf & "IF EXISTS (SELECT * FROM " & _
        "TesteDB.dbo.sysobjects WHERE Name = 'AdicionaContatos' AND TYPE = 'p')" & _
        vbCrLf & "BEGIN" & vbCrLf & "DROP PROCEDURE AdicionaContatos" & vbCrLf & "END"

        Dim myCommand As New SqlCommand(SqlSPQueryString, myConn)

        Try

            myConn.Open()
            myCommand.ExecuteNonQuery()

        Catch exc As SqlException

            MessageBox.Show(exc.ToString, "Erro SQL Exception!", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Exit Sub skips the creation when the drop fails. This Try has no Finally, so the
            ' connection is closed here.
            myConn.Close()
            Exit Sub

        End Try

        Try

            ' The procedure copies EmployeeID, FirstName, LastName and Address of every row of
            ' Northwind.dbo.Employees into Contato by position. Here it is only created; rows move
            ' when btnPopularTabela_Click executes it.
            myCommand.CommandText = "CREATE PROCEDURE AdicionaContatos AS" & _
            vbCrLf & "INSERT INTO Contato" & vbCrLf & _
            "(ContatoID, Nome, Sobrenome, Endereco)" & _
            "SELECT EmployeeID, FirstName, LastName, Address FROM Northwind.dbo.Employees"

            myCommand.ExecuteNonQuery()
            myConn.Close()

            Me.lblSeta3.Visible = True
            Me.lblPasso4.Enabled = True
            Me.btnCriarView.Enabled = True
            MessageBox.Show("Stored Procedure 'AdicionaContatos' criada com sucesso", _
                            "Status da Criação da Stored Procedure", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch exc As SqlException

            MessageBox.Show(exc.ToString, "Erro SQL Exception!", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            myConn.Close()

        End Try

    End Sub

    Private Sub btnCriarView_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnCriarView.Click

        Dim myConn As New SqlConnection(connectionString)
        ' Same two-batch pattern as btnCriarSP_Click, since CREATE VIEW must also start its batch.
        ' Type 'v' restricts the check to views.
        Dim SqlViewQueryString As String = "USE TesteDB" & vbCrLf & _
        "IF EXISTS (SELECT * FROM TesteDB.dbo.sysobjects " & _
        "WHERE Name = 'GetContatos' AND TYPE = 'v')" & vbCrLf & _
        "BEGIN" & vbCrLf & "DROP VIEW GetContatos" & vbCrLf & "END"

        Dim myCommand As New SqlCommand(SqlViewQueryString, myConn)

        Try

            myConn.Open()
            myCommand.ExecuteNonQuery()

        Catch exc As SqlException

            MessageBox.Show(exc.ToString, "Erro SQL Exception!", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            myConn.Close()
            Exit Sub

        End Try

        Try

            ' SELECT * gives the view Contato's four columns, which btnExibirDados_Click maps by
            ' name.
            myCommand.CommandText = "CREATE VIEW GetContatos AS" + _
                                    " SELECT * FROM Contato"

            myCommand.ExecuteNonQuery()
            myConn.Close()

            Me.lblSeta4.Visible = True
            Me.lblPasso5.Enabled = True
            Me.btnPopularTabela.Enabled = True
            MessageBox.Show("View 'GetContatos' criada com sucesso.", _
                            "Status da criação da SQL View", MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)

        Catch exc As SqlException

            MessageBox.Show(exc.ToString, "Erro SQL Exception!", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            myConn.Close()

        End Try

    End Sub

    Private Sub btnPopularTabela_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles btnPopularTabela.Click

        Dim SqlPopularQueryString As String
        ' Qualified with TesteDB.dbo because no USE precedes it. Contato has no key, so each run
        ' appends another copy of the copied rows.
        SqlPopularQueryString = "EXECUTE TesteDB.dbo.AdicionaContatos"
        Dim myConn As New SqlConnection(connectionString)

        Try

            Dim myCommand As New SqlCommand(SqlPopularQueryString, myConn)
            myConn.Open()
            myCommand.ExecuteNonQuery()
            myConn.Close()

            Me.lblSeta5.Visible = True
            Me.lblPasso6.Enabled = True
            Me.btnExibirDados.Enabled = True

            MessageBox.Show("Tabela populada com sucesso.", "Status da Adição " + _
                            "de Dadaos", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch exc As SqlException

            MessageBox.Show(exc.ToString, "Erro SQL Exception!", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            myConn.Close()

        End Try

    End Sub

    Private Sub btnExibirDados_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles btnExibirDados.Click

        ' The grid is filled once per reset. After a successful load DataSource is set, so further
        ' clicks do nothing until ResetarUI clears it.
        If IsNothing(Me.dgvDados.DataSource) Then

            ' Grows the form from the 310 pixels set in Form1_Load to make room for the grid.
            Me.Height = 650

            Dim SqlSelectQueryString As String = _
            "USE TesteDB" + vbCrLf + _
            "SELECT * FROM GetContatos"

            Try

                Dim myConn As New SqlConnection(connectionString)
                Dim myCommand As New SqlCommand(SqlSelectQueryString, myConn)
                ' Fill opens and closes the connection itself, so no explicit Open is needed. The
                ' rows land in a table named Contato, which is Tables(0) because the DataSet is
                ' new.
                Dim myAdapter As New SqlDataAdapter(myCommand)
                Dim myDs As New DataSet

                myAdapter.Fill(myDs, "Contato")

                Dim colIdx As Integer

                With Me.dgvDados

                    .Visible = True
                    ' With automatic columns off, the grid shows only the four columns added
                    ' below, in their order and with their captions.
                    .AutoGenerateColumns = False
                    .AlternatingRowsDefaultCellStyle.BackColor = Color.Lavender
                    .BackColor = Color.WhiteSmoke
                    .ForeColor = Color.MidnightBlue
                    .CellBorderStyle = DataGridViewCellBorderStyle.None

                    .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 8, FontStyle.Bold)
                    .ColumnHeadersDefaultCellStyle.BackColor = Color.MidnightBlue
                    .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke

                    .DefaultCellStyle.ForeColor = Color.MidnightBlue
                    .DefaultCellStyle.BackColor = Color.WhiteSmoke

                End With

                ' Columns.Add returns the new column's index. DataPropertyName must match a column
                ' name of Contato exactly, or the cell stays empty. The columns come before the
                ' DataSource, as Mono leaves the cells empty of columns added after it.
                colIdx = Me.dgvDados.Columns.Add("ContatoID", "Contato ID")
                Me.dgvDados.Columns(colIdx).DataPropertyName = "ContatoID"
                colIdx = Me.dgvDados.Columns.Add("Nome", "Nome")
                Me.dgvDados.Columns(colIdx).DataPropertyName = "Nome"
                colIdx = Me.dgvDados.Columns.Add("Sobrenome", "Sobrenome")
                Me.dgvDados.Columns(colIdx).DataPropertyName = "Sobrenome"
                colIdx = Me.dgvDados.Columns.Add("Endereco", "Endereço")
                Me.dgvDados.Columns(colIdx).DataPropertyName = "Endereco"

                Me.dgvDados.DataSource = myDs.Tables(0)

            Catch exc As SqlException

                MessageBox.Show(exc.ToString, "Erro SQL Exception!", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Starts with every step after the first disabled and the form sized to show only the step
    ''' controls; btnExibirDados_Click later enlarges it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ResetarUI()
        Me.Height = 310
        Me.Width = 547

    End Sub

    Private Sub exitToolStripMenuItem_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                        Handles exitToolStripMenuItem.Click

        Me.Close()

    End Sub

End Class
