' Opens a Crystal Reports file named by shared settings, filters it, points it at the database,
' fills its formula fields and shows it in the cryRelat viewer. When the destination is
' "Impressora", it prints the report instead and closes the form. The Load handler must call
' ConfigureCrystalReports first because cryRpt is created there.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class ShowReport
    Private cryRpt As ReportDocument
    Private cryReport As ReportDocument
    Private reportPath As String
    Private Sub ShowReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ConfigureCrystalReports()
        Select Case cryDestino
            Case "Impressora"
                Try
                    ' Passing 0 as start and end page prints every page; cryCopias sets the number
                    ' of copies, uncollated.
                    cryRpt.PrintToPrinter(cryCopias, False, 0, 0)
                    cryRpt.Dispose()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Me.Close()
        End Select

    End Sub
    Private Sub ConfigureCrystalReports()
        cryRpt = New ReportDocument
        Dim tables As CrystalDecisions.CrystalReports.Engine.Tables
        Dim table As CrystalDecisions.CrystalReports.Engine.Table
        Dim tableLogOnInfo As New CrystalDecisions.Shared.TableLogOnInfo
        Dim connectionInfo As New CrystalDecisions.Shared.ConnectionInfo
        ' The path is relative, so it resolves against the process's current directory.
        reportPath = "Relatorios\" & cryRelatorio
        cryRpt.Load(reportPath)
        cryRpt.PrintOptions.PrinterName = cryPrinterName
        'Definindo a seleção do relatório para buscar somente o solicitado(selecionado)
        If crySelecao <> "" Then
            cryRpt.DataDefinition.RecordSelectionFormula = crySelecao
        End If
        'Iniciando a conexão do relatório
        cryRpt.SetDatabaseLogon(ConfigurationManager.AppSettings("RelatorioUsuario"), ConfigurationManager.AppSettings("RelatorioSenha"), "db.example,10433", "tickets_db")


        connectionInfo.ServerName = "db.example,10433"
        connectionInfo.DatabaseName = "tickets_db"
        connectionInfo.UserID = ConfigurationManager.AppSettings("RelatorioUsuario")
        connectionInfo.Password = ConfigurationManager.AppSettings("RelatorioSenha")

        tables = cryRpt.Database.Tables
        ' Each table gets the same connection, so all of them read from the server and database
        ' set above.
        For Each table In tables
            tableLogOnInfo = table.LogOnInfo
            tableLogOnInfo.ConnectionInfo = connectionInfo
            table.ApplyLogOnInfo(tableLogOnInfo)

        Next
        Dim formulaFields As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinitions
        Dim formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition
        formulaFields = cryRpt.DataDefinition.FormulaFields
        For Each formula In formulaFields
            ' Only the 20 entries at indexes 0 to 19 are checked, ignoring case; the first match
            ' wins, and unmatched formulas keep their saved text.
            For intcoluna = 0 To 19
                If UCase(formula.Name) = UCase(Formulas.Nome(intcoluna)) Then
                    formula.Text = Formulas.Descricao(intcoluna)
                    Exit For
                End If
            Next
        Next
        Me.cryRelat.ReportSource = cryRpt
        Me.cryRelat.Refresh()

    End Sub

    Private Sub ShowReport_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Load opens the report again each time the window is shown, so the closed one is released.
        cryRpt.Dispose()
    End Sub

End Class
