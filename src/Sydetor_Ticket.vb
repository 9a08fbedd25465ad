' Runs a Windows Forms ticket printer that polls a SQL Server database for entry and exit records
' flagged for printing and prints each one through a report dialog. On load, the form reads the
' installed printers and the company name, address and licence, which every ticket shows. The user
' picks a printer, a paper width (58 or 80) and a destination (screen or printer), then starts a
' timer. Each tick rebuilds the pending list, prints every item and clears its print flag.
' Database access goes through Monta_Query and Executa_SQL, which report failure only through the
' shared ERRO field.
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Public Class Sydetor_Ticket
    ''' <summary>
    ''' Copy of ERRO taken right after each database call; an empty string means the last call
    ''' succeeded.
    ''' </summary>
    Private mensagem As String = ""
    ''' <summary>
    ''' Error text of the most recent Monta_Query or Executa_SQL call, reset to an empty string at
    ''' the start of each call and overwritten by the next one.
    ''' </summary>
    Private ERRO As String
    Private connSQL As String
    Private EmBranco As String = "__________"
    Private PadChar As String = " "
    ''' <summary>
    ''' Company details are filled once by InfoSydetor and upper-cased there, then passed to every
    ''' report as formula values.
    ''' </summary>
    Private SydetorNome As String
    Private SydetorEndereco As String
    Private SydetorLicenca As String
    Private Largura As Integer = 21

    Private Sub Sydetor_Ticket_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.lblImpressora.Text = ""

        ' The user name and password come from the application's appSettings, so changing
        ' credentials needs no rebuild.
        connSQL = "Data Source=sqlserver.example,10433;Initial Catalog=tickets_Sydetor;Persist Security Info=True;User ID=" & ConfigurationManager.AppSettings("Usuario") & ";Password=" & ConfigurationManager.AppSettings("Senha")

        Me.panConfiguracao.Dock = DockStyle.Fill
        Me.panConfiguracao.Visible = True
        Me.panImpressao.Dock = DockStyle.Fill
        Me.panImpressao.Visible = False
        ' Checking the 80 option fires its CheckedChanged handler, which sets lblLargura to "80"
        ' before any printing can start.
        Me.opcLargura80.Checked = True

        Me.Text = "Impressão Ticket (Rev." & Application.ProductVersion & ")"

        CarregaImpressoras()
        InfoSydetor()
    End Sub

    ''' <summary>
    ''' Item 0 is a placeholder prompt that ImpressoraOk rejects, so selecting a real printer means
    ''' picking index 1 or higher.
    ''' </summary>
    Protected Sub CarregaImpressoras()
        Dim printerName As String
        Me.cboImpressoras.Items.Clear()
        Me.cboImpressoras.Items.Add("< Selecione a impressora >")
        For Each printerName In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            Me.cboImpressoras.Items.Add(printerName)
        Next
        ' Selecting index 0 raises SelectedIndexChanged, which copies the placeholder into
        ' lblImpressora.
        Me.cboImpressoras.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The query returns at most one row. On a query error, or when the table is empty, the three
    ''' company fields keep their previous values.
    ''' </summary>
    Protected Sub InfoSydetor()
        Dim cmdSql As String
        Dim ds As DataSet

        cmdSql = "SELECT TOP (1) id_parametro, fantasia, nome, cnpj, "
        cmdSql &= "licenca, incr_estadual, inscr_municipal, cep, "
        ' The address is built in SQL from its parts, giving the form street,number
        ' complement-district-city/state.
        cmdSql &= "logradouro + ',' + numero + ' ' + complemento + '-' + bairro + '-' + cidade + '/' + uf AS endereco "
        cmdSql &= "FROM sydetor_Parametros"

        ds = Monta_Query(New SqlConnection(connSQL), cmdSql)
        ' Only the error state is checked. An empty DataSet with no error simply skips the loop.
        Me.mensagem = ERRO
        If Me.mensagem = "" Then
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    For Each dr As DataRow In ds.Tables(0).Rows
                        Me.SydetorNome = UCase(dr("nome"))
                        Me.SydetorEndereco = UCase(dr("endereco").ToString)
                        Me.SydetorLicenca = UCase(dr("licenca"))

                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints or previews ticket number 0 once, using the current radio buttons instead of the
    ''' saved labels, so the printer and layout can be tried without touching real records.
    ''' </summary>
    Private Sub btnTestaImpr_Click(sender As System.Object, e As System.EventArgs) Handles btnTestaImpr.Click
        If ImpressoraOk() Then
            cryPrinterName = Me.lblImpressora.Text
            crySelecao = "{vw_Sydetor_Entradas.Ticket} = 0"
            cryCopias = 1
            Formulas.Nome(0) = "SydetorNome"
            Formulas.Descricao(0) = "'" & Replace(SydetorNome, "'", "''") & "'"
            Formulas.Nome(1) = "SydetorEndereco"
            Formulas.Descricao(1) = "'" & Replace(SydetorEndereco, "'", "''") & "'"
            Formulas.Nome(2) = "SydetorLicenca"
            Formulas.Descricao(2) = "'" & Replace(SydetorLicenca, "'", "''") & "'"

            If Me.opcLargura58.Checked Then
                cryRelatorio = "TicketEntrada58.rpt"
            Else
                cryRelatorio = "TicketEntrada80.rpt"
            End If
            If Me.opcTela.Checked Then
                cryDestino = "Tela"
            Else
                cryDestino = "Impressora"
            End If

            Cursor = Cursors.WaitCursor
            My.Application.DoEvents()
            ShowReport.ShowDialog()
            Cursor = Cursors.Default
            My.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' A printer counts as chosen only when lblImpressora holds something other than an empty
    ''' string or the combo box placeholder.
    ''' </summary>
    Private Function ImpressoraOk() As Boolean
        Dim ret As Boolean = False
        If Me.lblImpressora.Text = "" Or Me.lblImpressora.Text = "< Selecione a impressora >" Then
            MsgBox("Selecione a impressora.")
        Else
            ret = True
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Uses late-bound WMI through GetObject. A call with no argument, or with "default" in any
    ''' letter case, asks about the default printer rather than a named one.
    ''' </summary>
    Public Function PrinterOnline(Optional ByVal pstrPrinter As String = "Default") As Boolean
        Dim queryResult As Object
        Dim queryBy As String
        Dim objWMIService As Object
        Dim varObjResult As Object
        Dim returnValue As Boolean
        Dim pstrComputer As String
        returnValue = True
        Try
            pstrComputer = "."
            objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & pstrComputer & "\root\cimv2")
            Dim Services As Object
            Services = objWMIService.ExecQuery("Select * From Win32_Service")
            For Each var In Services
            Next
            objWMIService = GetObject("winmgmts:\\.\root\CIMV2")
            If LCase(pstrPrinter) = "default" Then
                queryBy = "Default = True"
            Else
                ' WQL string literals need backslashes and single quotes escaped, which matters
                ' for network printer names containing backslashes.
                queryBy = "Name = '" & Replace(Replace(pstrPrinter, "\", "\\"), "'", "\'") & "'"
            End If
            queryResult = objWMIService.ExecQuery("SELECT * FROM Win32_Printer WHERE " & queryBy)
            For Each varObjResult In queryResult
                ' The first matching printer is online when its WorkOffline flag is False. It stays
                ' True when nothing matches or the query fails, and the error text is left in mensagem.
                returnValue = Not varObjResult.WorkOffline()
                Exit For
            Next
        Catch err1 As Exception
            mensagem = err1.Message
        End Try
        Return returnValue
    End Function

    Private Sub BuscaImpressao_Tick(sender As System.Object, e As System.EventArgs) Handles BuscaImpressao.Tick
        Cursor = Cursors.WaitCursor
        My.Application.DoEvents()
        ' The timer stays off while tickets print so no tick starts while report dialogs are open
        ' or the loop is sleeping. It comes back on only if printing wasn't stopped meanwhile.
        Me.BuscaImpressao.Enabled = False
        ImprimeTickets()
        Me.BuscaImpressao.Enabled = Me.panImpressao.Visible
        Cursor = Cursors.Default
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs on each timer tick. It refreshes the pending list, then for each item opens the
    ''' matching report modally and afterwards sets imprimir to 0 so the record is not picked up
    ''' again.
    ''' </summary>
    Protected Sub ImprimeTickets()
        Dim cmdSql As String
        Dim tipoReg As String
        Dim regID As Integer

        ArrumaListas()

        ' Values are wrapped in single quotes, with their own quotes doubled, so the report formulas
        ' read them as string literals.
        Formulas.Nome(0) = "SydetorNome"
        Formulas.Descricao(0) = "'" & Replace(SydetorNome, "'", "''") & "'"
        Formulas.Nome(1) = "SydetorEndereco"
        Formulas.Descricao(1) = "'" & Replace(SydetorEndereco, "'", "''") & "'"
        Formulas.Nome(2) = "SydetorLicenca"
        Formulas.Descricao(2) = "'" & Replace(SydetorLicenca, "'", "''") & "'"

        cryPrinterName = Me.lblImpressora.Text
        ' Real tickets print two copies, while the test button prints one.
        cryCopias = 2

        For indice As Integer = 0 To Me.lstPendentes.Items.Count - 1
            ' The item is read through the selection, so the list visibly steps through each
            ' ticket as it prints.
            Me.lstPendentes.SelectedIndex = indice
            cmdSql = Me.lstPendentes.SelectedItem
            ' Items have the form "(R)-15" or "(P)-15". Mid(…,2,1) takes "R" or "P", and Mid(…,5)
            ' takes "15" as the record id.
            tipoReg = Mid(cmdSql, 2, 1)
            regID = CInt(Mid(cmdSql, 5))
            ' "R" items come from sydetor_Entradas. Any other prefix is handled as an exit from
            ' sydetor_SaidasAtendimentos, with its own view and report files.
            If tipoReg = "R" Then
                crySelecao = "{vw_Sydetor_Entradas.Ticket} = " & regID
                ' Width and destination come from the labels saved by the radio button handlers,
                ' not from the radio buttons themselves.
                If Me.lblLargura.Text = "58" Then
                    cryRelatorio = "TicketEntrada58.rpt"
                Else
                    cryRelatorio = "TicketEntrada80.rpt"
                End If
                cryDestino = Me.lblDestino.Text
                Cursor = Cursors.WaitCursor
                My.Application.DoEvents()
                ' ShowDialog blocks until the report dialog closes, so the flag update below runs
                ' only after each ticket has been shown or sent.
                ShowReport.ShowDialog()
                Cursor = Cursors.Default
                My.Application.DoEvents()
            Else
                crySelecao = "{vw_Sydetor_Saidas.Ticket} = " & regID
                If Me.lblLargura.Text = "58" Then
                    cryRelatorio = "TicketSaida58.rpt"
                Else
                    cryRelatorio = "TicketSaida80.rpt"
                End If
                cryDestino = Me.lblDestino.Text
                Cursor = Cursors.WaitCursor
                My.Application.DoEvents()
                ShowReport.ShowDialog()
                Cursor = Cursors.Default
                My.Application.DoEvents()
            End If

            ' The flag is cleared only after the dialog returns. A ticket whose update fails keeps
            ' imprimir = 1 and is listed again on the next tick.
            If tipoReg = "R" Then
                cmdSql = "UPDATE sydetor_Entradas "
                cmdSql &= "SET imprimir = 0 "
                cmdSql &= "WHERE (id_entrada = " & regID & ") "

                Executa_SQL(New SqlConnection(connSQL), cmdSql)
                Me.mensagem = ERRO
            Else
                cmdSql = "UPDATE sydetor_SaidasAtendimentos "
                cmdSql &= "SET imprimir = 0 "
                cmdSql &= "WHERE (id_saida_atendimento = " & regID & ") "

                Executa_SQL(New SqlConnection(connSQL), cmdSql)
                Me.mensagem = ERRO
            End If
            ' Pauses one second between tickets. The timer is off during this time, so ticks do
            ' not pile up.
            System.Threading.Thread.Sleep(1000)
        Next

        ' mensagem is overwritten on every pass, so this check sees only the last update's result,
        ' or the second list query's result when nothing was pending.
        If Me.mensagem = "" Then
            Me.lstPendentes.Items.Clear()
        Else
            MsgBox(Me.mensagem)
        End If
    End Sub

    ''' <summary>
    ''' Fills lstPendentes with entries first, then exits, each in ascending id order.
    ''' ImprimeTickets relies on the "(R)-" and "(P)-" prefixes, which are exactly four characters
    ''' long.
    ''' </summary>
    Protected Sub ArrumaListas()
        Dim cmdSql As String
        Dim ds As DataSet

        Me.lstPendentes.Items.Clear()
        My.Application.DoEvents()

        cmdSql = "SELECT id_entrada "
        cmdSql &= "FROM sydetor_Entradas "
        cmdSql &= "WHERE (imprimir = 1) "
        cmdSql &= "ORDER BY id_entrada "

        ' An error in this query leaves no entry items, but the exit query below still runs.
        ds = Monta_Query(New SqlConnection(connSQL), cmdSql)
        Me.mensagem = ERRO
        If Me.mensagem = "" Then
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    For Each dr As DataRow In ds.Tables(0).Rows
                        cmdSql = "(R)-"
                        cmdSql &= dr("id_entrada")
                        Me.lstPendentes.Items.Add(cmdSql)
                        My.Application.DoEvents()

                    Next
                End If
            End If
        End If

        cmdSql = "SELECT id_saida_atendimento "
        cmdSql &= "FROM sydetor_SaidasAtendimentos "
        cmdSql &= "WHERE (imprimir = 1) "
        cmdSql &= "ORDER BY id_saida_atendimento "

        ds = Monta_Query(New SqlConnection(connSQL), cmdSql)
        ' This overwrites the error state of the entry query, so only the exit query's outcome
        ' remains in mensagem.
        Me.mensagem = ERRO
        If Me.mensagem = "" Then
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    For Each dr As DataRow In ds.Tables(0).Rows
                        cmdSql = "(P)-"
                        cmdSql &= dr("id_saida_atendimento")
                        Me.lstPendentes.Items.Add(cmdSql)
                        My.Application.DoEvents()
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching panels also drives the timer: BuscaImpressao_Tick re-enables the timer only while
    ''' panImpressao stays visible.
    ''' </summary>
    Private Sub btnIniciarImpressao_Click(sender As System.Object, e As System.EventArgs) Handles btnIniciarImpressao.Click
        If ImpressoraOk() Then
            Me.panImpressao.Visible = True
            Me.panConfiguracao.Visible = False
            Me.BuscaImpressao.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs one non-query statement and always leaves the connection closed. Callers must read ERRO
    ''' right after the call, because the next database call clears it.
    ''' </summary>
    Private Sub Executa_SQL(conn_Sql As SqlConnection, cmdSQL As String)
        Dim Comando_Sql As SqlClient.SqlCommand
        Comando_Sql = New SqlClient.SqlCommand(cmdSQL, conn_Sql)
        ' A timeout of 600 seconds lets long updates finish instead of failing after the default
        ' limit.
        Comando_Sql.CommandTimeout = 600
        ' An Open failure is kept in ERRO like a failed command.
        ERRO = ""
        Try
            If conn_Sql.State <> ConnectionState.Open Then
                conn_Sql.Open()
            End If
            Comando_Sql.ExecuteNonQuery()
            conn_Sql.Close()
        Catch ex As Exception
            ERRO = ex.Message
        End Try
        Comando_Sql.Dispose()

        If conn_Sql.State = ConnectionState.Open Then
            conn_Sql.Close()
        End If

    End Sub

    ''' <summary>
    ''' Always returns a DataSet. On failure it has no tables and ERRO holds the message, which is
    ''' why callers check both ERRO and Tables.Count.
    ''' </summary>
    Private Function Monta_Query(conn_Sql As SqlConnection, cmdSQL As String) As DataSet
        Dim ret As DataSet = New DataSet

        ERRO = ""
        Try
            If Not (conn_Sql.State = ConnectionState.Open) Then
                conn_Sql.Open()
            End If

            Dim Adaptador_Sql As System.Data.Common.DbDataAdapter

            Adaptador_Sql = New System.Data.SqlClient.SqlDataAdapter(cmdSQL, conn_Sql)
            Adaptador_Sql.Fill(ret)

            conn_Sql.Close()
        Catch ex As Exception
            ERRO = ex.Message
            If conn_Sql.State = ConnectionState.Open Then
                conn_Sql.Close()
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Returns the largest value of column Id_Registro in Tabela, optionally filtered. For example,
    ''' Tabela "sydetor_Entradas" and Id_Registro "id_entrada" give "SELECT MAX(id_entrada) AS
    ''' Ultimo FROM sydetor_Entradas". The result is 0 for an empty table, an all-null column or a
    ''' query error.
    ''' </summary>
    Private Function Busca_Ultimo(conn_Sql As SqlConnection, Tabela As String, Id_Registro As String, Optional Filtro As String = "") As Integer
        Dim ret As Integer = 0
        Dim ds As DataSet
        Dim cmdSql As String

        cmdSql = "SELECT MAX(" & Id_Registro & ") AS Ultimo "
        cmdSql = cmdSql & "FROM " & Tabela

        If Not (Filtro = "") Then
            cmdSql = cmdSql & " WHERE " & Filtro
        End If

        ds = Monta_Query(conn_Sql, cmdSql)
        If ERRO = "" Then
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' MAX over no rows yields one row holding NULL, which is mapped to 0 here.
                        If dr.IsNull("Ultimo") Then
                            ret = 0
                        Else
                            ret = dr("Ultimo")
                        End If
                    Next
                End If
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Writes one row to cfg_Log. The text values are cut to the column limits used here (30
    ''' characters, or 1 for the operation code) before their quotes are doubled.
    ''' </summary>
    Private Sub GRAVA_LOG(conn_Sql As SqlConnection, Empresa_ID As Integer, Tabela As String, Campo As String, Operacao As String, id_Link As Integer, Cod_Usuario As Integer, Optional Descricao As String = "")
        Dim cmdSql As String

        If Not (IsNumeric(id_Link)) Then
            id_Link = "0"
        End If

        cmdSql = "INSERT INTO cfg_Log "
        cmdSql = cmdSql & "(id_cliente, tabela, campo, operacao, id_cfg_usuario, Link, descricao) "
        cmdSql = cmdSql & "VALUES ("
        cmdSql = cmdSql & Empresa_ID & ", "
        cmdSql = cmdSql & "'" & Replace(Mid(Tabela, 1, 30), "'", "''") & "', "
        cmdSql = cmdSql & "'" & Replace(Mid(Campo, 1, 30), "'", "''") & "', "
        cmdSql = cmdSql & "'" & Replace(Mid(Operacao, 1, 1), "'", "''") & "', "
        cmdSql = cmdSql & Cod_Usuario & ", "
        cmdSql = cmdSql & id_Link & ", "
        ' Truncation happens before quotes are doubled, so a 30-character value containing quotes
        ' can grow past 30 characters in the SQL text.
        cmdSql = cmdSql & "'" & Replace(Mid(Descricao, 1, 30), "'", "''") & "') "
        Executa_SQL(conn_Sql, cmdSql)
    End Sub

    ''' <summary>
    ''' Returns an SQL fragment, not a value. A non-date input gives the literal Null, and a date
    ''' becomes a CONVERT call with style 103, which reads the day/month/year text produced by the
    ''' Format call.
    ''' </summary>
    Private Function Monta_data_sql(sData As String) As String
        Dim ret As String

        If Not IsDate(sData) Then
            ret = "Null"
        Else
            ret = "CONVERT(DATETIME," & "'" & Format(CDate(sData), "dd/MM/yyyy") & "',103)"
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Disabling the timer here also makes BuscaImpressao_Tick leave it off if a print run is in
    ''' progress when this is clicked.
    ''' </summary>
    Private Sub btnPararImpressao_Click(sender As System.Object, e As System.EventArgs) Handles btnPararImpressao.Click
        Me.panImpressao.Visible = False
        Me.panConfiguracao.Visible = True
        Me.BuscaImpressao.Enabled = False
    End Sub


    Private Sub cboImpressoras_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboImpressoras.SelectedIndexChanged
        ' lblImpressora holds the chosen printer name that ImpressoraOk checks and that is handed
        ' to the reports.
        Me.lblImpressora.Text = Me.cboImpressoras.SelectedItem
    End Sub

    Private Sub opcLargura58_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles opcLargura58.CheckedChanged
        salvaLargura()
    End Sub

    Private Sub opcLargura80_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles opcLargura80.CheckedChanged
        salvaLargura()
    End Sub

    ''' <summary>
    ''' Both width options share this handler, so the label always follows whichever option is
    ''' checked after the change.
    ''' </summary>
    Private Sub salvaLargura()
        If Me.opcLargura58.Checked Then
            Me.lblLargura.Text = "58"
        Else
            Me.lblLargura.Text = "80"
        End If
    End Sub

    Private Sub opcTela_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles opcTela.CheckedChanged
        salvaDestino()
    End Sub

    Private Sub opcImpressora_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles opcImpressora.CheckedChanged
        salvaDestino()
    End Sub

    ''' <summary>
    ''' Stores the destination text that ImprimeTickets assigns to cryDestino for each ticket.
    ''' </summary>
    Private Sub salvaDestino()
        If Me.opcTela.Checked Then
            Me.lblDestino.Text = "Tela"
        Else
            Me.lblDestino.Text = "Impressora"
        End If
    End Sub
End Class
