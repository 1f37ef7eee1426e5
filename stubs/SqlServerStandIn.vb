''' <summary>
''' Stand-in for SQL Server, so that CriarBancoDados runs on a machine that has none. It listens on
''' 127.0.0.1:1433 and speaks the TDS protocol that System.Data.SqlClient uses; each batch's T-SQL
''' is parsed with ScriptDom and handed on, statement by statement, to MariaDB through
''' MySqlConnector, which computes every result. Sign-in is not rebuilt: LOGIN7 is accepted unchecked.
''' </summary>
Module SqlServerStandIn

    ''' <summary>Each client connection has a MariaDB connection of its own, starting in master.</summary>
    Friend Const MariaDbConnectionString As String = "Server=/run/mysqld/mysqld.sock;User ID=root;Database=master;Pooling=false"

    Sub Main()

        Dim ouvinte As New TcpListener(IPAddress.Loopback, 1433)
        ouvinte.Start()
        Console.WriteLine("SqlServerStandIn: ouvindo em 127.0.0.1:1433")

        Do
            Dim sessao As New Sessao(ouvinte.AcceptTcpClient())
            Dim tarefa As New Thread(AddressOf sessao.Atender)
            tarefa.IsBackground = True
            tarefa.Start()
        Loop

    End Sub

End Module

''' <summary>One client connection: reads its TDS messages and writes the replies.</summary>
Class Sessao

    Private ReadOnly cliente As TcpClient
    Private ReadOnly rede As NetworkStream
    Private ReadOnly banco As New MySqlConnection(MariaDbConnectionString)
    Private resposta As New MemoryStream
    Private escritor As New BinaryWriter(resposta, Encoding.Unicode)
    Private tamanhoPacote As Integer = 4096
    Private numeroPacote As Byte = 1

    Public Sub New(ByVal cliente As TcpClient)
        Me.cliente = cliente
        Me.rede = cliente.GetStream()
    End Sub

    Public Sub Atender()

        Try
            Do
                Dim status As Byte
                Dim tipo As Byte
                Dim dados As Byte() = LerMensagem(tipo, status)

                Select Case tipo
                    Case &H12
                        ' PRELOGIN: VERSION and ENCRYPTION; 0x02 (not supported) keeps the connection without TLS.
                        escritor.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 16, 0, 0, 0, 0, 0, 2})
                    Case &H10
                        ' LOGIN7: its PacketSize field says how large a reply packet may be.
                        tamanhoPacote = Math.Min(tamanhoPacote, BitConverter.ToInt32(dados, 8))
                        banco.Open()
                        Token(&HAD, Sub(w)
                                        w.Write(CByte(1))
                                        w.Write(New Byte() {&H74, 0, 0, 4})
                                        BVarChar(w, "SqlServerStandIn")
                                        w.Write(New Byte() {16, 0, 0, 0})
                                    End Sub)
                        Token(&HE3, Sub(w)
                                        w.Write(CByte(1))
                                        BVarChar(w, "master")
                                        BVarChar(w, "master")
                                    End Sub)
                        Done(0, 0)
                    Case &H1
                        ' SQLBatch: a reset asked for by the client's pool returns the connection to master.
                        If (status And &H18) <> 0 Then Call New MySqlCommand("USE master", banco).ExecuteNonQuery()
                        Dim cabecalhos As Integer = BitConverter.ToInt32(dados, 0)
                        ExecutarLote(Encoding.Unicode.GetString(dados, cabecalhos, dados.Length - cabecalhos))
                End Select

                Enviar()
            Loop
        Catch ex As IOException
        Finally
            banco.Dispose()
            cliente.Close()
        End Try

    End Sub

    ''' <summary>Reads the packets of one message up to the one marked end of message.</summary>
    Private Function LerMensagem(ByRef tipo As Byte, ByRef status As Byte) As Byte()

        Dim mensagem As New MemoryStream
        Dim cabecalho(7) As Byte
        status = 0
        Do
            Ler(cabecalho)
            tipo = cabecalho(0)
            status = status Or cabecalho(1)
            Dim dados(cabecalho(2) * 256 + cabecalho(3) - 9) As Byte
            Ler(dados)
            mensagem.Write(dados, 0, dados.Length)
        Loop Until (cabecalho(1) And 1) = 1
        Return mensagem.ToArray()

    End Function

    Private Sub Ler(ByVal destino As Byte())

        Dim lidos As Integer = 0
        While lidos < destino.Length
            Dim n As Integer = rede.Read(destino, lidos, destino.Length - lidos)
            If n = 0 Then Throw New EndOfStreamException()
            lidos += n
        End While

    End Sub

    ''' <summary>Sends the reply built so far as tabular result packets within the client's packet size.</summary>
    Private Sub Enviar()

        Dim dados As Byte() = resposta.ToArray()
        Dim inicio As Integer = 0
        Do
            Dim parte As Integer = Math.Min(tamanhoPacote - 8, dados.Length - inicio)
            Dim ultimo As Boolean = inicio + parte = dados.Length
            Dim comprimento As Integer = parte + 8
            rede.Write(New Byte() {4, If(ultimo, CByte(1), CByte(0)), CByte(comprimento \ 256), CByte(comprimento Mod 256), 0, 51, numeroPacote, 0}, 0, 8)
            rede.Write(dados, inicio, parte)
            numeroPacote = CByte((numeroPacote + 1) Mod 256)
            inicio += parte
        Loop Until inicio = dados.Length
        resposta = New MemoryStream
        escritor = New BinaryWriter(resposta, Encoding.Unicode)

    End Sub

    Private Sub ExecutarLote(ByVal texto As String)

        Dim erros As IList(Of ParseError) = Nothing
        Dim script As TSqlFragment = New TSql160Parser(True).Parse(New StringReader(texto), erros)
        If erros.Count > 0 Then
            ' Every parse error is reported as number 102 with the parser's first message,
            ' whatever number SQL Server would have given that error.
            Erro(102, erros(0).Message)
            Return
        End If

        Try
            For Each lote As TSqlBatch In DirectCast(script, TSqlScript).Batches
                For Each instrucao As TSqlStatement In lote.Statements
                    Executar(instrucao)
                Next
            Next
            Done(0, 0)
        Catch ex As MySqlException
            ' Errors carry MariaDB's own error numbers and messages, not the numbers SQL Server
            ' gives for the same failure, so a client that checks for specific SQL Server error
            ' numbers will not find them here.
            Erro(ex.Number, ex.Message)
        Catch ex As Exception
            Erro(50000, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs one statement on MariaDB. IF and BEGIN...END are followed here; CREATE PROCEDURE and
    ''' EXECUTE are rewritten in MariaDB's form; any other statement is sent with its names rewritten.
    ''' </summary>
    Private Sub Executar(ByVal instrucao As TSqlStatement)

        Dim comando As New MySqlCommand("", banco)

        If TypeOf instrucao Is IfStatement Then
            Dim se As IfStatement = DirectCast(instrucao, IfStatement)
            ' The tokens between IF and the statement it guards, since ExistsPredicate leaves out EXISTS.
            comando.CommandText = "SELECT " & Traduzir(se, comando, se.FirstTokenIndex + 1, se.ThenStatement.FirstTokenIndex - 1)
            Dim seguinte As TSqlStatement = If(Convert.ToBoolean(comando.ExecuteScalar()), se.ThenStatement, se.ElseStatement)
            If seguinte IsNot Nothing Then Executar(seguinte)
            Return
        ElseIf TypeOf instrucao Is BeginEndBlockStatement Then
            For Each interna As TSqlStatement In DirectCast(instrucao, BeginEndBlockStatement).StatementList.Statements
                Executar(interna)
            Next
            Return
        ElseIf TypeOf instrucao Is CreateProcedureStatement Then
            Dim procedimento As CreateProcedureStatement = DirectCast(instrucao, CreateProcedureStatement)
            ' The procedure's declared parameters are dropped, and the MariaDB procedure is always
            ' created with an empty parameter list, unlike SQL Server, which keeps the parameters.
            comando.CommandText = "CREATE PROCEDURE " & Traduzir(procedimento.ProcedureReference.Name, comando) & "() BEGIN " & _
                String.Join("; ", procedimento.StatementList.Statements.Select(Function(s) Traduzir(s, comando))) & "; END"
        ElseIf TypeOf instrucao Is ExecuteStatement Then
            Dim entidade As ExecutableProcedureReference = DirectCast(DirectCast(instrucao, ExecuteStatement).ExecuteSpecification.ExecutableEntity, ExecutableProcedureReference)
            ' Any arguments given to EXECUTE are not passed on: the CALL always has an empty
            ' argument list.
            comando.CommandText = "CALL " & Traduzir(entidade.ProcedureReference.ProcedureReference.Name, comando) & "()"
        Else
            comando.CommandText = Traduzir(instrucao, comando)
        End If

        Using leitor As MySqlDataReader = comando.ExecuteReader()
            Do
                If leitor.FieldCount > 0 Then
                    EnviarLinhas(leitor)
                Else
                    Done(If(leitor.RecordsAffected < 0, &H1, &H11), Math.Max(leitor.RecordsAffected, 0))
                End If
            Loop While leitor.NextResult()
        End Using

    End Sub

    ''' <summary>
    ''' The fragment's T-SQL as MariaDB takes it: db.dbo.name becomes db.name, [name] becomes `name`,
    ''' and the catalog views sysdatabases and sysobjects are answered from information_schema.
    ''' </summary>
    Private Function Traduzir(ByVal fragmento As TSqlFragment, ByVal comando As MySqlCommand, _
                              Optional ByVal primeiro As Integer = -1, Optional ByVal ultimo As Integer = -1) As String

        Dim nomes As New NomesVisitor
        fragmento.Accept(nomes)
        Dim sql As New StringBuilder
        Dim i As Integer = If(primeiro < 0, fragmento.FirstTokenIndex, primeiro)

        While i <= If(ultimo < 0, fragmento.LastTokenIndex, ultimo)
            Dim indice As Integer = i
            Dim nome As SchemaObjectName = nomes.Lista.Find(Function(n) n.FirstTokenIndex = indice)
            Dim token As TSqlParserToken = fragmento.ScriptTokenStream(i)
            If nome IsNot Nothing Then
                sql.Append(Objeto(nome, comando))
                i = nome.LastTokenIndex
            ElseIf token.TokenType = TSqlTokenType.QuotedIdentifier Then
                sql.Append("`" & token.Text.Substring(1, token.Text.Length - 2) & "`")
            ElseIf token.TokenType = TSqlTokenType.SingleLineComment OrElse token.TokenType = TSqlTokenType.MultilineComment Then
                sql.Append(" ")
            Else
                sql.Append(token.Text)
            End If
            i += 1
        End While

        Return sql.ToString()

    End Function

    Private Function Objeto(ByVal nome As SchemaObjectName, ByVal comando As MySqlCommand) As String

        Dim banco As String = If(nome.DatabaseIdentifier Is Nothing, Nothing, nome.DatabaseIdentifier.Value)

        Select Case nome.BaseIdentifier.Value.ToLowerInvariant()
            Case "sysdatabases"
                Return "(SELECT schema_name AS name FROM information_schema.schemata) AS sysdatabases"
            Case "sysobjects"
                Dim parametro As String = "@banco" & comando.Parameters.Count
                comando.Parameters.AddWithValue(parametro, banco)
                Return "(SELECT table_name AS name, IF(table_type = 'VIEW', 'v', 'u') AS type " & _
                    "FROM information_schema.tables WHERE table_schema = COALESCE(" & parametro & ", DATABASE()) " & _
                    "UNION ALL SELECT routine_name, 'p' FROM information_schema.routines " & _
                    "WHERE routine_type = 'PROCEDURE' AND routine_schema = COALESCE(" & parametro & ", DATABASE())) AS sysobjects"
        End Select

        Return If(banco Is Nothing, "", "`" & banco & "`.") & "`" & nome.BaseIdentifier.Value & "`"

    End Function

    ''' <summary>COLMETADATA, a ROW for each row and DONE; integers as INTN, everything else as NVARCHAR.</summary>
    Private Sub EnviarLinhas(ByVal leitor As MySqlDataReader)

        Dim tamanhos(leitor.FieldCount - 1) As Byte
        escritor.Write(CByte(&H81))
        escritor.Write(CUShort(leitor.FieldCount))
        For i As Integer = 0 To leitor.FieldCount - 1
            Dim tipo As Type = leitor.GetFieldType(i)
            tamanhos(i) = If(tipo Is GetType(Long) OrElse tipo Is GetType(UInteger) OrElse tipo Is GetType(ULong), CByte(8), _
                          If(tipo Is GetType(Integer) OrElse tipo Is GetType(Short) OrElse tipo Is GetType(UShort) OrElse tipo Is GetType(SByte) OrElse tipo Is GetType(Byte), CByte(4), CByte(0)))
            escritor.Write(0UI)
            escritor.Write(CUShort(1))
            If tamanhos(i) > 0 Then
                escritor.Write(New Byte() {&H26, tamanhos(i)})
            Else
                escritor.Write(New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34})
            End If
            BVarChar(escritor, leitor.GetName(i))
        Next

        Dim linhas As Long = 0
        While leitor.Read()
            escritor.Write(CByte(&HD1))
            For i As Integer = 0 To leitor.FieldCount - 1
                Dim valor As Object = leitor.GetValue(i)
                If IsDBNull(valor) Then
                    If tamanhos(i) > 0 Then escritor.Write(CByte(0)) Else escritor.Write(&HFFFFUS)
                ElseIf tamanhos(i) = 8 Then
                    escritor.Write(tamanhos(i))
                    escritor.Write(Convert.ToInt64(valor))
                ElseIf tamanhos(i) = 4 Then
                    escritor.Write(tamanhos(i))
                    escritor.Write(Convert.ToInt32(valor))
                Else
                    ' Text values are cut to their first 4000 characters, whereas SQL Server would
                    ' send the whole value.
                    Dim texto As String = Left(Convert.ToString(valor, Globalization.CultureInfo.InvariantCulture), 4000)
                    escritor.Write(CUShort(texto.Length * 2))
                    escritor.Write(texto.ToCharArray())
                End If
            Next
            linhas += 1
        End While

        Done(&H11, linhas)

    End Sub

    Private Sub Erro(ByVal numero As Integer, ByVal mensagem As String)

        Token(&HAA, Sub(w)
                        w.Write(numero)
                        ' State 1 and severity 16 are fixed for every error, and the line number
                        ' written last is always 1, where SQL Server reports each error's own
                        ' state, severity and line.
                        w.Write(New Byte() {1, 16})
                        w.Write(CUShort(mensagem.Length))
                        w.Write(mensagem.ToCharArray())
                        BVarChar(w, "(local)")
                        BVarChar(w, "")
                        w.Write(1)
                    End Sub)
        Done(2, 0)

    End Sub

    ''' <summary>DONE; status 0x01 says more follows, 0x02 an error, 0x10 that the count is valid.</summary>
    Private Sub Done(ByVal status As Integer, ByVal linhas As Long)

        escritor.Write(CByte(&HFD))
        escritor.Write(CUShort(status))
        escritor.Write(CUShort(0))
        escritor.Write(CULng(linhas))

    End Sub

    ''' <summary>A token with a USHORT length before its body.</summary>
    Private Sub Token(ByVal tipo As Byte, ByVal corpo As Action(Of BinaryWriter))

        Dim dados As New MemoryStream
        corpo(New BinaryWriter(dados, Encoding.Unicode))
        escritor.Write(tipo)
        escritor.Write(CUShort(dados.Length))
        dados.WriteTo(resposta)

    End Sub

    Private Shared Sub BVarChar(ByVal w As BinaryWriter, ByVal texto As String)

        w.Write(CByte(texto.Length))
        w.Write(texto.ToCharArray())

    End Sub

End Class

''' <summary>Collects the object names of a fragment, so that Traduzir can rewrite them; type names stay.</summary>
Class NomesVisitor
    Inherits TSqlFragmentVisitor

    Public ReadOnly Lista As New List(Of SchemaObjectName)

    Public Overrides Sub Visit(ByVal node As SchemaObjectName)
        Lista.Add(node)
    End Sub

    Public Overrides Sub ExplicitVisit(ByVal node As SqlDataTypeReference)
    End Sub

End Class
