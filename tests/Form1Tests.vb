''' <summary>
''' The jobs of Form1 as its users run them: the form as the program creates it, its buttons and its
''' menu clicked, the message boxes answered, and the results read back through the running SQL
''' Server stand-in (stubs/start.sh).
''' </summary>
<TestFixture(), Apartment(System.Threading.ApartmentState.STA)> _
Public Class Form1Tests

    ''' <summary>
    ''' Nothing is expected to listen on port 1 of localhost, so opening a connection with this
    ''' string fails. Tests put it into the form's private connection string to reach the error
    ''' paths.
    ''' </summary>
    Private Const SemServidor As String = "Server=localhost,1;DataBase=;Integrated Security=SSPI"

    ''' <summary>
    ''' Reading this private field gives the connection string the form is using. Consultar then
    ''' queries the same server, and tests can also overwrite the field.
    ''' </summary>
    Private Shared ReadOnly CampoConexao As FieldInfo = GetType(Form1).GetField("connectionString", BindingFlags.NonPublic Or BindingFlags.Instance)

    Private form As Form1

    <SetUp()> _
    Public Sub Abrir()
        ' Program.Main runs this same instance, so the tests see the form as the program would.
        form = Form1.GetInstance
        form.Show()
    End Sub

    <TearDown()> _
    Public Sub Fechar()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the click and closes each message box that it opens with the given answer. Returns each
    ''' box's caption and text.
    ''' </summary>
    Private Function Clicar(ByVal clique As Action, Optional ByVal resposta As DialogResult = DialogResult.OK) As List(Of String)

        Dim caixas As New List(Of String)
        Dim respondidas As New List(Of Form)
        ' A Windows Forms timer ticks on the UI thread. That thread keeps pumping messages while a
        ' modal message box is open, so the handler still runs even though clique() does not
        ' return until every box is closed.
        Dim relogio As New Timer With {.Interval = 50}
        AddHandler relogio.Tick, Sub()
                                     For Each caixa As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         ' A form is treated as a message box only if its type has
                                         ' a private msgbox_text field. Other open forms, such as
                                         ' Form1 itself or a Status window, are passed over.
                                         Dim texto As FieldInfo = caixa.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                         ' A box that was already answered may still be open on
                                         ' the next tick, and this check keeps it from being
                                         ' recorded or answered twice.
                                         If texto Is Nothing OrElse respondidas.Contains(caixa) Then Continue For
                                         respondidas.Add(caixa)
                                         ' The caption and the text are joined with ": ". For
                                         ' example, the database step's box reads "Status da
                                         ' Criação do Banco de dados: Banco de dados TesteDB
                                         ' criado com sucesso.".
                                         caixas.Add(caixa.Text & ": " & CStr(texto.GetValue(caixa)))
                                         ' Setting DialogResult on a modal form closes it and
                                         ' makes that value the result returned by the MessageBox
                                         ' call inside the click.
                                         caixa.DialogResult = resposta
                                     Next
                                 End Sub
        relogio.Start()
        Try
            clique()
        Finally
            ' Disposing the timer stops it, so this handler cannot answer boxes opened later by
            ' another test.
            relogio.Dispose()
        End Try
        Return caixas

    End Function

    ''' <summary>Clicks the first steps in order, each answered with OK.</summary>
    Private Sub Passos(ByVal quantos As Integer)

        ' The buttons are listed in step order and only the first quantos are clicked. For
        ' example, Passos(3) creates the database, the table and the procedure.
        For Each botao As Button In {form.btnCriarDB, form.btnCriarTabela, form.btnCriarSP, form.btnCriarView, form.btnPopularTabela}.Take(quantos)
            Clicar(AddressOf botao.PerformClick)
        Next

    End Sub

    Private Function Consultar(ByVal sql As String) As List(Of String)

        Dim tabela As New DataTable
        ' This uses whatever connection string the form currently holds, so tests run their
        ' queries before swapping in SemServidor.
        Call New SqlDataAdapter(sql, CStr(CampoConexao.GetValue(form))).Fill(tabela)
        ' Each row becomes its values joined by "|", so a row with a name and a type reads
        ' "Contato|u".
        Return tabela.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToList()

    End Function

    Private Function Habilitados() As Boolean()
        ' Six flags in step order, with the display button last.
        Return {form.btnCriarDB.Enabled, form.btnCriarTabela.Enabled, form.btnCriarSP.Enabled, form.btnCriarView.Enabled, form.btnPopularTabela.Enabled, form.btnExibirDados.Enabled}
    End Function

    <Test()> _
    Public Sub Inicio_SoOPasso1Habilitado()

        Assert.AreEqual("Criando banco de dados", form.Text)
        Assert.AreEqual("&Arquivo", form.MenuStrip1.Items(0).Text)
        Assert.AreEqual({True, False, False, False, False, False}, Habilitados())
        Assert.IsFalse(form.lblSeta1.Visible)
        Assert.IsFalse(form.dgvDados.Visible)

    End Sub

    <Test()> _
    Public Sub Passo1_CriaTesteDB()

        Dim caixas As List(Of String) = Clicar(AddressOf form.btnCriarDB.PerformClick)

        Assert.AreEqual({"Status da Criação do Banco de dados: Banco de dados TesteDB  criado com sucesso."}, caixas)
        Assert.AreEqual({True, True, False, False, False, False}, Habilitados())
        Assert.IsTrue(form.lblSeta1.Visible)
        CollectionAssert.Contains(Consultar("SELECT name FROM master.dbo.sysdatabases"), "TesteDB")
        CollectionAssert.IsEmpty(Consultar("SELECT name FROM TesteDB.dbo.sysobjects"))

    End Sub

    <Test()> _
    Public Sub Passo1_DeNovo_AvisaENaoDesfazSemSim()

        Passos(2)

        ' Answering No keeps the existing database, so the buttons and the Contato table stay as
        ' they were after two steps.
        Dim caixas As List(Of String) = Clicar(AddressOf form.btnCriarDB.PerformClick, DialogResult.No)
        Assert.AreEqual(1, caixas.Count)
        StringAssert.StartsWith("Re-Criação do Banco de dados Alerta: Recriando o banco de dadaos", caixas(0))
        Assert.AreEqual({True, True, True, False, False, False}, Habilitados())
        Assert.AreEqual({"Contato|u"}, Consultar("SELECT name, type FROM TesteDB.dbo.sysobjects"))

        caixas = Clicar(AddressOf form.btnCriarDB.PerformClick, DialogResult.Yes)
        ' With Yes, a second box with the success message follows the warning. Steps after the
        ' table are disabled again, and the recreated database holds no objects.
        Assert.AreEqual(2, caixas.Count)
        StringAssert.EndsWith("criado com sucesso.", caixas(1))
        Assert.AreEqual({True, True, False, False, False, False}, Habilitados())
        CollectionAssert.IsEmpty(Consultar("SELECT name FROM TesteDB.dbo.sysobjects"))

    End Sub

    <Test()> _
    Public Sub Passo2_CriaContato()

        Passos(1)

        Assert.AreEqual({"Status da criação da Tabela: Tabela 'Contato' criada com sucesso."}, Clicar(AddressOf form.btnCriarTabela.PerformClick))
        Assert.AreEqual({True, True, True, False, False, False}, Habilitados())
        Assert.AreEqual({"Contato|u"}, Consultar("SELECT name, type FROM TesteDB.dbo.sysobjects"))

    End Sub

    <Test()> _
    Public Sub Passo3_CriaAdicionaContatos()

        Passos(2)

        Assert.AreEqual({"Status da Criação da Stored Procedure: Stored Procedure 'AdicionaContatos' criada com sucesso"}, Clicar(AddressOf form.btnCriarSP.PerformClick))
        Assert.AreEqual({True, True, True, True, False, False}, Habilitados())
        CollectionAssert.AreEquivalent({"Contato|u", "AdicionaContatos|p"}, Consultar("SELECT name, type FROM TesteDB.dbo.sysobjects"))

        CampoConexao.SetValue(form, SemServidor)
        StringAssert.StartsWith("Erro SQL Exception!: ", Clicar(AddressOf form.btnCriarSP.PerformClick).Single())

    End Sub

    <Test()> _
    Public Sub Passo4_CriaGetContatos()

        Passos(3)

        Assert.AreEqual({"Status da criação da SQL View: View 'GetContatos' criada com sucesso."}, Clicar(AddressOf form.btnCriarView.PerformClick))
        Assert.AreEqual({True, True, True, True, True, False}, Habilitados())
        CollectionAssert.AreEquivalent({"Contato|u", "AdicionaContatos|p", "GetContatos|v"}, Consultar("SELECT name, type FROM TesteDB.dbo.sysobjects"))

        CampoConexao.SetValue(form, SemServidor)
        StringAssert.StartsWith("Erro SQL Exception!: ", Clicar(AddressOf form.btnCriarView.PerformClick).Single())

    End Sub

    <Test()> _
    Public Sub Passo5_CopiaEmployeesACadaClique()

        Passos(4)
        Dim empregados As List(Of String) = Consultar("SELECT EmployeeID, FirstName, LastName, Address FROM Northwind.dbo.Employees")

        Assert.AreEqual({"Status da Adição de Dadaos: Tabela populada com sucesso."}, Clicar(AddressOf form.btnPopularTabela.PerformClick))
        Assert.AreEqual({True, True, True, True, True, True}, Habilitados())
        CollectionAssert.AreEquivalent(empregados, Consultar("SELECT * FROM TesteDB.dbo.Contato"))

        Clicar(AddressOf form.btnPopularTabela.PerformClick)
        ' The second click appends the same employees again, so each row is expected exactly
        ' twice.
        CollectionAssert.AreEquivalent(empregados.Concat(empregados), Consultar("SELECT * FROM TesteDB.dbo.Contato"))

    End Sub

    <Test()> _
    Public Sub Passo6_MostraGetContatosUmaVez()

        Passos(5)

        CollectionAssert.IsEmpty(Clicar(AddressOf form.btnExibirDados.PerformClick))
        Assert.AreEqual(650, form.Height)
        Assert.IsTrue(form.dgvDados.Visible)
        Assert.AreEqual({"Contato ID", "Nome", "Sobrenome", "Endereço"}, form.dgvDados.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
        Dim linhas As List(Of String) = form.dgvDados.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow) _
            .Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.FormattedValue))).ToList()
        CollectionAssert.AreEquivalent(Consultar("SELECT * FROM TesteDB.dbo.GetContatos"), linhas)

        Clicar(AddressOf form.btnPopularTabela.PerformClick)
        Clicar(AddressOf form.btnExibirDados.PerformClick)
        ' The view now returns twice the rows, yet the grid keeps the count from its first
        ' display, so a second click on the display button does not reload it.
        Assert.AreEqual(linhas.Count * 2, Consultar("SELECT * FROM TesteDB.dbo.GetContatos").Count)
        Assert.AreEqual(linhas.Count, form.dgvDados.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))

    End Sub

    <Test()> _
    Public Sub Sair_FechaAJanelaEOProgramaTermina()

        ' Main blocks in Application.Run until the form closes, so the exit click has to come from
        ' a timer on this thread. Stop keeps the timer from clicking a second time.
        Dim relogio As New Timer With {.Interval = 100}
        AddHandler relogio.Tick, Sub()
                                     relogio.Stop()
                                     form.exitToolStripMenuItem.PerformClick()
                                 End Sub
        relogio.Start()

        Program.Main()

        ' Closing the form that Application.Run shows disposes it, so IsDisposed confirms that the
        ' exit item closed the window and that Main returned.
        Assert.IsTrue(form.IsDisposed)

    End Sub

    <Test()> _
    Public Sub Passo1_SemServidor_MostraOErroEFicaNoPasso1()

        CampoConexao.SetValue(form, SemServidor)

        Dim caixas As List(Of String) = Clicar(AddressOf form.btnCriarDB.PerformClick)

        Assert.AreEqual(1, caixas.Count)
        StringAssert.StartsWith("Erro SQL Exception: ", caixas(0))
        Assert.AreEqual({True, False, False, False, False, False}, Habilitados())
        ' The failed connection must not leave a Status window open.
        CollectionAssert.IsEmpty(Application.OpenForms.OfType(Of Status)())

    End Sub

End Class
