' Shows a folder's connection results as .doc entries, lets the user tick them, and then either
' prints the ticked documents through Word or opens one connection's results in a PrintForm
' dialog. A caller sets FolderName, Connections, RPT_folder, ECPraxis3JFolder and LanguageIsGreek,
' then calls Init. Init builds fname, matrix and matrix3 from Connections, fills CheckedListBox1,
' runs LoadRpt for each entry and ends any running convertrpt processes. Ticking an entry copies
' its name into ListBox1, which the print handler walks. The counter i, ind and lastIndex are form
' fields that the handlers share.
Imports Microsoft.Office.Interop.Word
Imports System.Globalization
Imports System.Resources

Public Class PrintForm1
    Inherits System.Windows.Forms.Form

    Public ECPraxis3JFolder As String = ""
    ''' <summary>
    ''' Field initializers run before a caller can set ECPraxis3JFolder, so this instance is built
    ''' with the path \mdb_templates. Init and the view handler create their own instances.
    ''' </summary>
    Dim _printform As New PrintForm(ECPraxis3JFolder & "\mdb_templates")
    Public RPT_folder As String

    ''' <summary>
    ''' Used as the loop counter by Init and both click handlers. Init reads its value after a loop
    ''' exits.
    ''' </summary>
    Dim i As Integer
    Dim fname() As String
    Dim connCount As Integer
    ''' <summary>
    ''' lastIndex is the last valid index into matrix and matrix3, set by Init. The click handlers
    ''' read lastIndex, ind and i as shared fields, so Init must have run first.
    ''' </summary>
    Dim lastIndex As Integer

    Public matrix() As String
    Dim er As Boolean

    Dim matrix3(,) As String
    Public FolderName As String
    Public Connections(,) As String
    Public LanguageIsGreek As Boolean
    Public language As CultureInfo
    Dim resMan As ResourceManager
    Public ind As Integer

    Declare Function ShellExecute Lib "shell32.dll" Alias _
      "ShellExecuteA" (ByVal hwnd As Long, ByVal lpszOp As String, _
       ByVal lpszFile As String, ByVal lpszParams As String, _
       ByVal LpszDir As String, ByVal FsShowCmd As Long) As Long

    Declare Function WinExec Lib "kernel32" Alias "WinExec" _
    (ByVal lpCmdLine As String, ByVal nCmdShow As Long) As Long


    ''' <summary>
    ''' Looks up the matrix3 row whose document name equals the selected item. If no row matches,
    ''' ind keeps its value from Init or an earlier click. That row's name and type go to a modal
    ''' PrintForm, which is disposed after it closes.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowSelectedConn.Click

        Dim PrintForm As New PrintForm(ECPraxis3JFolder & "\mdb_templates")
        PrintForm.RPT_folder = RPT_folder
        PrintForm.LangIsGreek = LanguageIsGreek


        For i = 0 To lastIndex
            If CheckedListBox1.SelectedItem = matrix3(i, 0) Then
                ind = i
                Exit For
            End If
        Next

        PrintForm.newdir = FolderName
        PrintForm.indx2 = ind
        PrintForm.contype = matrix3(ind, 1)

        PrintForm.matrix1 = matrix(ind)

        PrintForm.LoadRptN()
        PrintForm.ShowDialog()
        PrintForm.Dispose()

    End Sub

    ''' <summary>
    ''' Starts a new Word instance for every document, sends the document to the given printer from
    ''' a read-only copy, then closes it and quits Word. Word must be installed for the Interop call
    ''' to work.
    ''' </summary>
    Sub PrintDoc(ByVal sDoc As String, ByVal IntCopies As Integer, ByVal Myprinter As String)

        Dim winword As Microsoft.Office.Interop.Word.Application = New Microsoft.Office.Interop.Word.ApplicationClass
        With winword
            .ActivePrinter = Myprinter
            .Documents.Open(FileName:=sDoc, ReadOnly:=True)
            .Visible = True
            .Activate()
            .ActiveDocument.PrintOut(Copies:=IntCopies)
            .ActiveDocument.Close()
            .Quit()
        End With
        winword = Nothing

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintSelectedConn.Click
        Dim DocFileName As String

        ' Moves the selection to the first entry so that printing starts at the top. The index is
        ' -1 only when the list is empty.
        If ListBox1.Items.Count <> 0 Then
            ListBox1.SelectedIndex = 0
        Else
            ListBox1.SelectedIndex = -1
        End If
        If ListBox1.SelectedIndex = -1 Then
            MsgBox("No Item Selected", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        PrintDialog1.PrinterSettings = New System.Drawing.Printing.PrinterSettings

        If PrintDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

        Dim docCount As Object = ListBox1.Items.Count

        ' Each pass prints the selected entry and then selects the next one, except on the last
        ' pass. For three entries this prints indices 0, 1 and 2.
        For i = 1 To docCount

            DocFileName = FolderName & "\doc\" & ListBox1.SelectedItem
            PrintDoc(DocFileName, PrintDialog1.PrinterSettings.Copies, PrintDialog1.PrinterSettings.PrinterName)

            If ListBox1.SelectedIndex + 1 < docCount Then ListBox1.SetSelected(ListBox1.SelectedIndex + 1, True)
        Next

    End Sub


    ''' <summary>
    ''' Disables the connection group while the lists and reports are built, and enables it again at
    ''' the end.
    ''' </summary>
    Sub Init()
        grpConnections.Enabled = False
        Label1.Text = FolderName
        connCount = Connections.GetLength(0)
        ReDim fname(connCount - 1)
        For i = 0 To connCount - 1
            fname(i) = FolderName & "\mdb\" & Connections(i, 0) & ".mdb"
            If fname(i).EndsWith("mdb") = False Then fname(i) = vbNullString
        Next i
        ' The default sort puts null entries first, so after the reverse they sit at the end,
        ' where the next loop cuts them off. The second reverse restores ascending order.
        Array.Sort(fname)
        Array.Reverse(fname)
        For i = 0 To connCount - 1
            If fname(i) = vbNullString Then
                ' When the first null is at index k, the array shrinks to k entries and i stays k,
                ' so lastIndex becomes k - 1. A null at index 0 leaves fname empty.
                ReDim Preserve fname(i - 1)
                Exit For
            End If
        Next
        Array.Reverse(fname)
        ' If no null is found, the loop leaves i = connCount. For example, connCount = 3 gives
        ' lastIndex = 2.
        lastIndex = i - 1
        ' ind changes only when an entry equals the folder name shown in Label1. The search starts
        ' at index 1.
        For i = 1 To lastIndex
            If fname(i) = Label1.Text Then ind = i : Exit For
        Next
        ReDim matrix(lastIndex)
        For i = 0 To lastIndex
            ' Keeps the file name without the folder or extension, so D:\out\mdb\C12.mdb becomes
            ' C12.
            matrix(i) = Replace(fname(i).Remove(0, fname(i).LastIndexOf("\") + 1), ".mdb", "")
        Next i
        CheckedListBox1.Items.Clear()
        ' Column 0 holds the document name. Columns 1 and 2 are copied from the Connections row
        ' with the same name and stay Nothing when no row matches. Column 1 is passed on as
        ' contype.
        ReDim matrix3(lastIndex, 2)

        For i = 0 To lastIndex
            matrix3(i, 0) = matrix(i) & ".doc"
            For j As Integer = 0 To Connections.GetLength(0) - 1
                If matrix(i) = Connections(j, 0) Then
                    matrix3(i, 1) = Connections(j, 1)
                    matrix3(i, 2) = Connections(j, 2)
                    Exit For
                End If
            Next
            CheckedListBox1.Items.Add(matrix3(i, 0), False)
        Next i
        ' Needs at least one entry, so lastIndex must be 0 or more.
        CheckedListBox1.SetSelected(0, True)
        ' This local hides the field of the same name. One instance is reused for every LoadRpt
        ' call, with matrix1, indx2 and contype reset for each entry.
        Dim _printform As New PrintForm(ECPraxis3JFolder & "\mdb_templates")
        _printform.RPT_folder = RPT_folder
        _printform.LangIsGreek = LanguageIsGreek
        _printform.OutFolder = FolderName

        _printform.newdir = FolderName
        For i = 0 To lastIndex
            _printform.matrix1 = matrix(i)
            _printform.indx2 = i
            _printform.contype = matrix3(i, 1)
            _printform.LoadRpt()
        Next i

        Dim myProcess() As Process = Process.GetProcessesByName("convertrpt")


        ' Ends every running process named convertrpt once all the reports have loaded.
        For i = 1 To myProcess.GetLength(0)
            myProcess(i - 1).Kill()
        Next

        grpConnections.Enabled = True
        Me.BringToFront()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the check state changes, so the code tests e.NewValue. It adds or
    ''' removes the selected item's text rather than the item at e.Index.
    ''' </summary>
    Private Sub CheckedListBox1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck

        If e.NewValue = CheckState.Checked Then
            ListBox1.Items.Add(CheckedListBox1.SelectedItem.ToString)
        Else : ListBox1.Items.Remove(CheckedListBox1.SelectedItem.ToString)
        End If
    End Sub


    ''' <summary>
    ''' Takes the form and top-level control texts from resMan in the chosen culture. Controls
    ''' inside a GroupBox get their own Name as text unless their Tag is "No".
    ''' </summary>
    Private Sub GetLocale()

        If LanguageIsGreek Then
            language = New CultureInfo("el")
        Else
            language = New CultureInfo("en")
        End If

        Me.Text = resMan.GetString(Me.Name, language)
        For Each c As Control In Me.Controls
            c.Text = resMan.GetString(c.Name, language)
            If c.GetType().Name = "GroupBox" Then
                Dim gp As GroupBox = c
                For Each ctrl As Control In gp.Controls
                    If Not (ctrl.Tag = "No") Then
                        ctrl.Text = ctrl.Name
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the captions straight from LanguageIsGreek, so the flag must be set before the form
    ''' loads.
    ''' </summary>
    Private Sub PrintForm1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If LanguageIsGreek Then
            Me.Text = "Φόρμα Εκτύπωσης"
            cmdClose.Text = "Κλείσιμο"
            cmdPrintSelectedConn.Text = "Εκτύπωση επιλεγμένων συνδέσεων"
            cmdShowSelectedConn.Text = "Εμφάνιση αποτελεσμάτων ανάλυσης επιλεγμένης σύνδεσης"
            lblFolderName.Text = "Όνομα φακέλου αρχείων:"
            grpConnections.Text = "Συνδέσεις κατασκευής"
        Else
            Me.Text = "Print Form"
            cmdClose.Text = "Close"
            cmdPrintSelectedConn.Text = "Print selected connections"
            cmdShowSelectedConn.Text = "View analysis results of selected connection"
            lblFolderName.Text = "Target folder name:"
            grpConnections.Text = "Structure's connections"
        End If
    End Sub
End Class
