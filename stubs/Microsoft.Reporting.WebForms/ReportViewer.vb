' Stand-in for the report renderer Microsoft.Reporting.WebForms, which no package registry
' serves: only the members the site calls. Render("PDF") reads the report definition and writes a
' plain PDF with the report's name and the rows of each data source as lines of text.
Imports System.Collections.ObjectModel
Imports System.Data
Imports System.IO
Imports System.Text

Namespace Microsoft.Reporting.WebForms

    ''' <summary>
    ''' Imitates the local-report part of the report viewer: LocalReport.Render loads the .rdlc only
    ''' to check it parses as XML, ignores its layout, and writes a plain PDF listing the report
    ''' name and the rows of each DataTable source as text, 60 lines a page. Unlike the library,
    ''' ReportViewer here is not a web control and Warning carries no data.
    ''' </summary>
    Public Enum ProcessingMode
        Local
        Remote
    End Enum

    Public Class Warning
    End Class

    Public Class ReportDataSource
        Public Property Name As String
        Public Property Value As Object

        Public Sub New(name As String, dataSourceValue As Object)
            Me.Name = name
            Me.Value = dataSourceValue
        End Sub
    End Class

    Public Class ReportViewer
        Public Property ProcessingMode As ProcessingMode
        Public ReadOnly Property LocalReport As New LocalReport
    End Class

    Public Class LocalReport
        Private Const LinesPerPage As Integer = 60

        ''' <summary>The report definition (.rdlc), relative to the site's root.</summary>
        Public Property ReportPath As String
        Public ReadOnly Property DataSources As New Collection(Of ReportDataSource)

        Public Function Render(format As String, deviceInfo As String, ByRef mimeType As String, ByRef encoding As String,
                               ByRef fileNameExtension As String, ByRef streams As String(), ByRef warnings As Warning()) As Byte()
            ' Unlike the real LocalReport, which also renders formats such as Excel, Word and
            ' Image and takes page settings from deviceInfo, this stub accepts only PDF and
            ' ignores deviceInfo.
            If Not String.Equals(format, "PDF", StringComparison.OrdinalIgnoreCase) Then
                Throw New NotSupportedException("Only PDF is rendered: " & format)
            End If
            Dim definition As New Global.System.Xml.XmlDocument
            definition.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ReportPath))

            Dim lines As New List(Of String)
            lines.Add(Path.GetFileNameWithoutExtension(ReportPath))
            For Each source As ReportDataSource In DataSources
                Dim table As DataTable = TryCast(source.Value, DataTable)
                lines.Add("")
                lines.Add(source.Name)
                If table IsNot Nothing Then
                    For Each row As DataRow In table.Rows
                        lines.Add(String.Join(" | ", row.ItemArray))
                    Next
                End If
            Next

            mimeType = "application/pdf"
            encoding = Nothing
            fileNameExtension = "pdf"
            streams = New String() {}
            warnings = New Warning() {}
            Return WritePdf(lines)
        End Function

        Private Shared Function WritePdf(lines As List(Of String)) As Byte()
            Dim pages As New List(Of List(Of String))
            For i As Integer = 0 To Math.Max(0, lines.Count - 1) Step LinesPerPage
                pages.Add(lines.GetRange(i, Math.Min(LinesPerPage, lines.Count - i)))
            Next
            ' Objects: 1 catalog, 2 pages, 3 font, then a page and its content stream for each page.
            Dim objects As New List(Of String)
            Dim kids As New StringBuilder
            For p As Integer = 0 To pages.Count - 1
                kids.Append(4 + 2 * p).Append(" 0 R ")
            Next
            objects.Add("<< /Type /Catalog /Pages 2 0 R >>")
            objects.Add("<< /Type /Pages /Kids [" & kids.ToString() & "] /Count " & pages.Count & " >>")
            objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>")
            For p As Integer = 0 To pages.Count - 1
                Dim text As New StringBuilder("BT /F1 9 Tf 11 TL 40 800 Td" & vbLf)
                For Each line As String In pages(p)
                    text.Append("(").Append(Escape(line)).Append(") '").Append(vbLf)
                Next
                text.Append("ET")
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + 2 * p) & " 0 R >>")
                objects.Add("<< /Length " & text.Length & " >>" & vbLf & "stream" & vbLf & text.ToString() & vbLf & "endstream")
            Next

            Dim latin1 As Encoding = Encoding.GetEncoding(28591)
            Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
            Dim offsets As New List(Of Integer)
            For i As Integer = 0 To objects.Count - 1
                offsets.Add(latin1.GetByteCount(pdf.ToString()))
                pdf.Append(i + 1).Append(" 0 obj" & vbLf).Append(objects(i)).Append(vbLf & "endobj" & vbLf)
            Next
            Dim xref As Integer = latin1.GetByteCount(pdf.ToString())
            pdf.Append("xref" & vbLf & "0 ").Append(objects.Count + 1).Append(vbLf & "0000000000 65535 f " & vbLf)
            For Each offset As Integer In offsets
                pdf.Append(offset.ToString("0000000000")).Append(" 00000 n " & vbLf)
            Next
            pdf.Append("trailer" & vbLf & "<< /Size ").Append(objects.Count + 1).Append(" /Root 1 0 R >>" & vbLf)
            pdf.Append("startxref" & vbLf).Append(xref).Append(vbLf & "%%EOF" & vbLf)
            Return latin1.GetBytes(pdf.ToString())
        End Function

        Private Shared Function Escape(line As String) As String
            Return line.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)").Replace(vbCr, " ").Replace(vbLf, " ")
        End Function
    End Class

End Namespace
