' Stand-in for the report renderer: instead of printing a report it writes the report name and each
' of its parameters to a text file in the output folder, and returns that file's path.
Imports System.IO

Namespace ReportRenderer
    Public Class ReportPrinter
        Public Shared Function Print(ByVal outputFolder As String, ByVal reportName As String, ByVal parameters As IDictionary(Of Object, Object)) As String
            Directory.CreateDirectory(outputFolder)
            Dim path As String = IO.Path.Combine(outputFolder, reportName & " " & Guid.NewGuid().ToString("N") & ".txt")
            File.WriteAllLines(path, {reportName}.Concat(parameters.Select(Function(p) p.Key.ToString() & " = " & Convert.ToString(p.Value))))
            Return path
        End Function
    End Class
End Namespace
