Imports System.Diagnostics
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

' Runs the SQL Server replacement on a new database that holds one company.
Public Class Ambiente
    Implements IDisposable

    Public ReadOnly Arquivo As String = Path.Combine(Path.GetTempPath(), "prilezo-testes.db")
    Private servidor As Process

    Public Sub New()
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        File.Delete(Arquivo)
        Inicia()
        Executa("INSERT INTO sydetor_Parametros (nome, licenca, logradouro, numero, complemento, bairro, cidade, uf) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                "Acme Ltda", "lic-123", "Rua A", "10", "sala 2", "Centro", "Recife", "pe")
    End Sub

    Public Sub Inicia()
        servidor = Process.Start(New ProcessStartInfo("mono", "SqlServer.exe """ & Arquivo & """ schema.sql") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        servidor.StandardOutput.ReadLine()
        ' Connections pooled before a restart, and the error of a failed one, would outlive it.
        Data.SqlClient.SqlConnection.ClearAllPools()
    End Sub

    Public Sub Para()
        servidor.Kill()
        servidor.WaitForExit()
    End Sub

    Public Function Executa(sql As String, ParamArray valores() As Object) As Object
        Using conexao As New SqliteConnection("Data Source=" & Arquivo), comando As New SqliteCommand(sql, conexao)
            conexao.Open()
            For i = 0 To valores.Length - 1
                comando.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Return comando.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Para()
    End Sub
End Class

Public Module Tela
    Private ReadOnly PastaPdf As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")

    ' Runs acao while a timer closes each message box and report window that stays open from one
    ' tick to the next, and returns the text that each one showed.
    Public Function Janelas(acao As Action(Of List(Of String))) As List(Of String)
        Dim vistas As New List(Of String)
        Dim abertas As New HashSet(Of Form)
        Using relogio As New Timer With {.Interval = 200}
            AddHandler relogio.Tick,
                Sub()
                    For Each janela In Application.OpenForms.Cast(Of Form)().ToList()
                        Dim texto = If(TypeOf janela Is ShowReport, CType(janela, ShowReport).cryRelat.Controls(0).Text,
                                       janela.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(janela))
                        If texto IsNot Nothing AndAlso Not abertas.Add(janela) Then
                            vistas.Add(texto)
                            abertas.Remove(janela)
                            janela.Close()
                        End If
                    Next
                End Sub
            relogio.Start()
            acao(vistas)
            Espera(Function() False, 1)
        End Using
        Return vistas
    End Function

    ' Runs acao once, at the first tick that finds a report window shown.
    Public Function AoAbrirORelatorio(acao As Action) As Timer
        Dim relogio As New Timer With {.Interval = 100}
        AddHandler relogio.Tick, Sub()
                                     If Application.OpenForms.OfType(Of ShowReport)().Any(Function(f) f.Visible) Then
                                         relogio.Stop()
                                         acao()
                                     End If
                                 End Sub
        relogio.Start()
        Return relogio
    End Function

    Public Function Espera(condicao As Func(Of Boolean), segundos As Integer) As Boolean
        Dim limite = DateTime.Now.AddSeconds(segundos)
        While Not condicao() AndAlso DateTime.Now < limite
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Return condicao()
    End Function

    Public Function Pdfs() As String()
        Directory.CreateDirectory(PastaPdf)
        Return Directory.GetFiles(PastaPdf, "*.pdf")
    End Function

    ' Waits for the PDFs of quantos print jobs after antes, and returns the text of each, behind
    ' a first line with its page count.
    Public Function NovosPdfs(antes As String(), quantos As Integer) As List(Of String)
        Dim novos As String() = {}
        Espera(Function()
                   novos = Pdfs().Except(antes).Where(Function(pdf) Roda("pdfinfo", pdf).Contains("Pages:")).ToArray()
                   Return novos.Length >= quantos
               End Function, 60)
        Return novos.Select(Function(pdf) "Pages: " & Regex.Match(Roda("pdfinfo", pdf), "Pages:\s*(\d+)").Groups(1).Value & vbLf & Roda("pdftotext", pdf, "-")).ToList()
    End Function

    Private Function Roda(programa As String, ParamArray argumentos() As String) As String
        Using processo = Process.Start(New ProcessStartInfo(programa, String.Join(" ", argumentos.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Dim saida = processo.StandardOutput.ReadToEnd()
            processo.WaitForExit()
            Return saida
        End Using
    End Function
End Module
