' Stand-in for the Crystal Reports runtime (engine and Windows Forms viewer): only the members
' that ShowReport calls. It is no report engine; it renders plain-text layouts.
'
' Layout format (the .rpt files in src/Relatorios): header lines, then the line "body".
'   width <mm>              paper width
'   formula <name> <text>   a formula field and its saved text
' Every line after "body" is a line of the page, where {table.column} is a field of that table
' and {@name} the value of a formula. The tables of the report are the ones its fields name.
' At print or view time each table is read with SELECT * over System.Data.SqlClient, the record
' selection "{table.column} = value" keeps the matching rows, and the first table gives one page
' a row (one page with empty fields when no row is left).
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports CrystalDecisions.Shared

Namespace CrystalDecisions.Shared
    Public Class ConnectionInfo
        Public Property ServerName As String
        Public Property DatabaseName As String
        Public Property UserID As String
        Public Property Password As String
    End Class

    Public Class TableLogOnInfo
        Public Property ConnectionInfo As New ConnectionInfo
    End Class
End Namespace

Namespace CrystalDecisions.CrystalReports.Engine
    Public Class PrintOptions
        Public Property PrinterName As String
    End Class

    Public Class FormulaFieldDefinition
        Public ReadOnly Property Name As String
        Public Property Text As String

        Public Sub New(name As String, text As String)
            Me.Name = name
            Me.Text = text
        End Sub
    End Class

    Public Class FormulaFieldDefinitions
        Inherits List(Of FormulaFieldDefinition)
    End Class

    Public Class DataDefinition
        Public Property RecordSelectionFormula As String = ""
        Public ReadOnly Property FormulaFields As New FormulaFieldDefinitions
    End Class

    Public Class Table
        Public ReadOnly Property Name As String
        Public Property LogOnInfo As New TableLogOnInfo

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public Sub ApplyLogOnInfo(logOnInfo As TableLogOnInfo)
            Me.LogOnInfo = logOnInfo
        End Sub
    End Class

    Public Class Tables
        Inherits List(Of Table)
    End Class

    Public Class Database
        Public ReadOnly Property Tables As New Tables
    End Class

    Public Class ReportDocument
        Implements IDisposable

        Private Const FieldPattern As String = "\{(\w+)\.(\w+)\}"
        Private ReadOnly bodyLines As New List(Of String)
        Private widthMm As Integer = 80

        Public ReadOnly Property PrintOptions As New PrintOptions
        Public ReadOnly Property DataDefinition As New DataDefinition
        Public ReadOnly Property Database As New Database

        Public Sub Load(filename As String)
            Dim inBody = False
            For Each line In File.ReadAllLines(filename)
                If inBody Then
                    bodyLines.Add(line)
                ElseIf line = "body" Then
                    inBody = True
                ElseIf line.StartsWith("width ") Then
                    widthMm = CInt(line.Substring(6))
                ElseIf line.StartsWith("formula ") Then
                    Dim parts = line.Substring(8).Split(New Char() {" "c}, 2)
                    DataDefinition.FormulaFields.Add(New FormulaFieldDefinition(parts(0), If(parts.Length > 1, parts(1), "")))
                End If
            Next
            For Each field As Match In Regex.Matches(String.Join(vbLf, bodyLines), FieldPattern)
                Dim name = field.Groups(1).Value
                If Not Database.Tables.Exists(Function(t) t.Name = name) Then Database.Tables.Add(New Table(name))
            Next
        End Sub

        Public Sub SetDatabaseLogon(user As String, password As String, server As String, database As String)
            For Each t In Me.Database.Tables
                t.LogOnInfo.ConnectionInfo = New ConnectionInfo With {.ServerName = server, .DatabaseName = database, .UserID = user, .Password = password}
            Next
        End Sub

        Public Sub PrintToPrinter(nCopies As Integer, collated As Boolean, startPageN As Integer, endPageN As Integer)
            Dim pages = RenderPages()
            If startPageN > 0 Then pages = pages.Skip(startPageN - 1).Take(If(endPageN > 0, endPageN - startPageN + 1, pages.Count)).ToList()
            Dim sheets As New List(Of String)
            If collated Then
                For copy = 1 To nCopies
                    sheets.AddRange(pages)
                Next
            Else
                sheets.AddRange(pages.SelectMany(Function(p) Enumerable.Repeat(p, nCopies)))
            End If

            Using doc As New PrintDocument, font As New Font(FontFamily.GenericMonospace, 8)
                doc.PrinterSettings.PrinterName = PrintOptions.PrinterName
                doc.DefaultPageSettings.PaperSize = New PaperSize("Ticket " & widthMm, CInt(widthMm / 25.4 * 100), 600)
                doc.DefaultPageSettings.Margins = New Margins(8, 8, 8, 8)
                Dim sheet = 0
                AddHandler doc.PrintPage,
                    Sub(sender, e)
                        e.Graphics.DrawString(sheets(sheet), font, Brushes.Black, e.MarginBounds)
                        sheet += 1
                        e.HasMorePages = sheet < sheets.Count
                    End Sub
                If sheets.Count > 0 Then doc.Print()
            End Using
        End Sub

        ' Reads the tables and returns the text of each page.
        Friend Function RenderPages() As List(Of String)
            Dim data As New Dictionary(Of String, DataTable)(StringComparer.OrdinalIgnoreCase)
            For Each t In Database.Tables
                data(t.Name) = Read(t.LogOnInfo.ConnectionInfo, t.Name)
            Next
            Dim selection = Regex.Match(If(DataDefinition.RecordSelectionFormula, ""), "^\s*" & FieldPattern & "\s*=\s*(.+?)\s*$")
            If selection.Success AndAlso data.ContainsKey(selection.Groups(1).Value) Then
                Dim table = data(selection.Groups(1).Value)
                Dim wanted = Evaluate(selection.Groups(3).Value)
                For Each row In table.Select().Where(Function(r) Convert.ToString(r(selection.Groups(2).Value)) <> wanted)
                    table.Rows.Remove(row)
                Next
            End If

            Dim rows = If(Database.Tables.Count > 0, data(Database.Tables(0).Name).Select().ToList(), New List(Of DataRow))
            If rows.Count = 0 Then rows.Add(Nothing)
            Return rows.Select(Function(row) String.Join(vbCrLf, bodyLines.Select(Function(line) Fill(line, row, data)))).ToList()
        End Function

        Private Function Fill(line As String, row As DataRow, data As Dictionary(Of String, DataTable)) As String
            line = Regex.Replace(line, FieldPattern,
                Function(field)
                    Dim table = data(field.Groups(1).Value)
                    Dim source = If(row IsNot Nothing AndAlso row.Table Is table, row, table.Select().FirstOrDefault())
                    Return If(source Is Nothing, "", Convert.ToString(source(field.Groups(2).Value)))
                End Function)
            Return Regex.Replace(line, "\{@(\w+)\}",
                Function(formula)
                    Dim definition = DataDefinition.FormulaFields.Find(Function(f) String.Equals(f.Name, formula.Groups(1).Value, StringComparison.OrdinalIgnoreCase))
                    Return If(definition Is Nothing, "", Evaluate(definition.Text))
                End Function)
        End Function

        ' A quoted string gives its content, where a doubled quote stands for one and a lone one
        ' ends the string too early; any other text stands as it is.
        Private Shared Function Evaluate(text As String) As String
            text = If(text, "").Trim()
            If text.Length >= 2 AndAlso (text(0) = "'"c OrElse text(0) = """"c) AndAlso text(text.Length - 1) = text(0) Then
                Dim quote = text(0), content = text.Substring(1, text.Length - 2)
                If content.Replace(quote & quote, "").Contains(quote) Then Throw New FormatException("The remaining text does not appear to be part of the formula: " & text)
                Return content.Replace(quote & quote, quote)
            End If
            Return text
        End Function

        Private Shared Function Read(logon As ConnectionInfo, tableName As String) As DataTable
            Dim builder As New SqlConnectionStringBuilder With {.DataSource = logon.ServerName, .InitialCatalog = logon.DatabaseName, .UserID = logon.UserID, .Password = logon.Password}
            Dim table As New DataTable(tableName)
            Using conn As New SqlConnection(builder.ConnectionString), adapter As New SqlDataAdapter("SELECT * FROM " & tableName, conn)
                adapter.Fill(table)
            End Using
            Return table
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace CrystalDecisions.Windows.Forms
    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly pagesText As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}

        Public Property ActiveViewIndex As Integer
        Public Property ReportSource As Object

        Public Sub New()
            Controls.Add(pagesText)
        End Sub

        ' Renders the report source again; a failed read shows its message instead of the pages.
        Public Shadows Sub Refresh()
            Try
                Dim pages = CType(ReportSource, CrystalReports.Engine.ReportDocument).RenderPages()
                pagesText.Text = String.Join(vbCrLf & New String("-"c, 32) & vbCrLf, pages)
            Catch ex As Exception
                pagesText.Text = ex.Message
            End Try
            MyBase.Refresh()
        End Sub
    End Class
End Namespace
