Imports System.Collections
Imports System.IO
Imports System.Reflection
Imports System.Resources
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Xunit

Public Class LanguageTests
    ''' <summary>
    ''' Every key ECPraxis3JForEtabs and MainForm read by name, and every menu item of the main window (read by its
    ''' control name), has a text in the English and in the Greek language file.
    ''' </summary>
    <Fact> Public Sub EveryKeyTheCodeReadsIsInBothLanguageFiles()
        Dim dir As String = Path.GetDirectoryName(GetType(LanguageTests).Assembly.Location)
        Dim keys As New HashSet(Of String)
        For Each part As String In {"ECPraxis3JForEtabs", "MainForm"}
            For Each source As String In Directory.GetFiles(Path.Combine(dir, "..", "..", "..", "..", "..", part), "*.vb")
                For Each m As Match In Regex.Matches(File.ReadAllText(source), "GetString\(""([^""]+)""")
                    keys.Add(m.Groups(1).Value)
                Next
            Next
        Next
        For Each item As PropertyInfo In GetType(MainForm.MainForm).GetProperties(BindingFlags.NonPublic Or BindingFlags.Instance)
            If item.PropertyType Is GetType(ToolStripMenuItem) Then keys.Add(item.Name)
        Next
        For Each language As String In {"Languages.resources", "Languages.el.resources"}
            Dim texts As New Dictionary(Of String, String)
            Using reader As New ResourceReader(Path.Combine(dir, language))
                For Each entry As DictionaryEntry In reader
                    texts(CStr(entry.Key)) = CStr(entry.Value)
                Next
            End Using
            Assert.Empty(keys.Where(Function(k) Not texts.ContainsKey(k) OrElse texts(k) = ""))
        Next
    End Sub
End Class
