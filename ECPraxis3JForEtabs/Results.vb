' Displays a list of connections coloured by whether any load combination fails, and lets the user
' sort it, inspect the failing combinations, re-read the results and open a connection in its
' external design program. The caller fills Connections, UserOptions, ECPraxis3JFolder and
' LanguageIsGreek before the form loads. In each Connections row, column 0 holds the full name,
' such as "C12 [BasePlate]", column 1 holds the type key, and column 2 holds the failing
' combinations joined with "-". Selecting an item fills the text boxes and sets con_type, which
' the open button needs. Refreshing rebuilds column 2 from the result databases and then redraws
' the list.
Imports System.IO
Imports System.Resources
Imports System.Globalization
Imports System.Data.OleDb


Public Class Results
    ''' <summary>
    ''' Holds the bracketed type of the last selected item, such as "[BasePlate]", which
    ''' Button4_Click appends to the item text to rebuild the full name.
    ''' </summary>
    Dim con_type As String = ""

    ''' <summary>
    ''' Rows of full name, type key and failing-combination string; an empty third column means
    ''' every combination passed.
    ''' </summary>
    Public Connections As String(,)
    Public LanguageIsGreek As Boolean = True
    ''' <summary>
    ''' Its OutputFolder is read for both the mdb result files and the input files passed to the
    ''' external programs.
    ''' </summary>
    Public UserOptions As Options
    Public ECPraxis3JFolder As String
    ''' <summary>
    ''' Looks up the form title, the control captions and the type descriptions by key for the
    ''' chosen culture.
    ''' </summary>
    Dim resMan As ResourceManager
    Public language As CultureInfo

    'variables needed for sorting
    Private NameAscending As Boolean
    Private NameDescending As Boolean
    Private TypeAscending As Boolean
    Private TypeDescending As Boolean

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub Results_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Loading resource manager
        resMan = Resources.ResourceManager.CreateFileBasedResourceManager("Languages", My.Application.Info.DirectoryPath, Nothing)
        If LanguageIsGreek Then
            language = New CultureInfo("el")
        Else
            language = New CultureInfo("en")
        End If

        'now translate
        Me.Text = resMan.GetString(Me.Name, language)
        ' Only top-level controls are translated, each by a resource keyed on its Name; text boxes
        ' and list views keep their content.
        For Each c As Control In Me.Controls
            If Not (c.GetType.Name = "TextBox" Or c.GetType.Name = "ListView") Then
                c.Text = resMan.GetString(c.Name, language)
            End If
        Next

        'Loading the connections in the listview1

        ListView1.Items.Clear()

        Dim li As ListViewItem
        ' Each row is split into the item text and the type subitem; e.g. "C12 [BasePlate]" gives
        ' "C12", taken up to one character before "[" to drop the space, and "BasePlate", taken
        ' between the brackets.
        For i = 0 To Connections.GetLength(0) - 1

            Dim current_type As String = ""
            ' A name ending in "top" gets " top" appended to the type column, while the bracket
            ' positions still come from the part before it.
            If Connections(i, 0).EndsWith("top") Then current_type = " top"

            li = New ListViewItem(Connections(i, 0).Substring(0, Connections(i, 0).IndexOf("[") - 1))
            li.SubItems.Add(Connections(i, 0).Substring(Connections(i, 0).IndexOf("[") + 1, Connections(i, 0).LastIndexOf("]") - Connections(i, 0).LastIndexOf("[") - 1) & current_type)
            ' Red marks a connection with at least one failing combination and green marks one
            ' with none.
            If Connections(i, 2) <> "" Then
                li.ForeColor = System.Drawing.Color.Red
            Else
                li.ForeColor = System.Drawing.Color.Green
            End If
            li.Font = New System.Drawing.Font("Arial", 9, Drawing.FontStyle.Regular)
            ListView1.Items.Add(li)
        Next
        'Selecting the first item
        ListView1.Items(0).Selected = True
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        
        'Make the proper changes in field variables
        If e.Column = 0 Then
            'name column is clicked
            TypeAscending = False
            TypeDescending = False
            If NameAscending Then
                NameAscending = False
                NameDescending = True
            ElseIf NameDescending Then
                NameAscending = True
                NameDescending = False
            Else
                'Sort the name column in ascending order
                NameAscending = True
                NameDescending = False
            End If
        ElseIf e.Column = 1 Then
            'type column is clicked
            NameAscending = False
            NameDescending = False
            If TypeAscending Then
                TypeAscending = False
                TypeDescending = True
            ElseIf TypeDescending Then
                TypeAscending = True
                TypeDescending = False
            Else
                'Sort the type column in ascending order
                TypeAscending = True
                TypeDescending = False
            End If
        End If

        'Show the corresponding sort image
        ListView1.Columns(0).ImageIndex = -1
        ListView1.Columns(1).ImageIndex = -1
        If NameAscending Then
            ListView1.Columns(0).ImageIndex = 0
        ElseIf NameDescending Then
            ListView1.Columns(0).ImageIndex = 1
        ElseIf TypeAscending Then
            ListView1.Columns(1).ImageIndex = 0
        ElseIf TypeDescending Then
            ListView1.Columns(1).ImageIndex = 1
        End If

        reorderitems()

    End Sub

    ''' <summary>
    ''' Copies the current flags into a new comparer on each call; assigning ListViewItemSorter
    ''' makes the ListView re-sort its items at once.
    ''' </summary>
    Private Sub reorderitems()
        'now do the ordering
        Dim sorter As New ListViewComparer
        'sorting argument s are decided here because an argument should be passed to sorter
        sorter.NameAscending = NameAscending
        sorter.NameDescending = NameDescending
        sorter.TypeAscending = TypeAscending
        sorter.TypeDescending = TypeDescending

        ListView1.ListViewItemSorter = sorter
        ListView1.Refresh()
    End Sub

    Private Sub listview1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        ' Changing the selection raises this event once with nothing selected, and that call is
        ' ignored.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        TextBox6.Clear()
        ' Rebuilds the full name from the item and type subitem; it matches Connections only when
        ' the row is exactly "name [type]".
        Dim fullName As String = ListView1.SelectedItems(0).Text & " [" & ListView1.SelectedItems(0).SubItems(1).Text & "]"
        For i = 0 To Connections.GetLength(0) - 1
            If Connections(i, 0) = fullName And Connections(i, 2) <> "" Then
                'found
                Dim failingCombos As String = Connections(i, 2)
                ' The stored string starts with "-", so "-3-7" splits into an empty first line
                ' followed by "3" and "7".
                TextBox6.Lines = failingCombos.Split("-")
            End If
        Next

        For i = 0 To Connections.GetLength(0) - 1
            'second field in connections is always the type
            If Connections(i, 0) = fullName Then
                ' Column 1 is a resource key, so the type shown is translated into the current
                ' culture.
                TextBox7.Text = resMan.GetString(Connections(i, 1), language)
                ' Keeps the brackets; e.g. "C12 [BasePlate]" gives "[BasePlate]".
                con_type = fullName.Substring(fullName.LastIndexOf("["), fullName.LastIndexOf("]") - fullName.LastIndexOf("[") + 1)
            End If
        Next

    End Sub

    Private Sub RefreshConnectionsThatFail()
        ListView1.Items.Clear()

        ' Results are cleared first, so a connection without an mdb file ends up green.
        For i = 0 To Connections.GetLength(0) - 1
            Connections(i, 2) = ""
        Next

        'files that are not within the ListView will be ignored
        For i = 0 To Directory.GetFiles(UserOptions.OutputFolder & "\mdb").GetLength(0) - 1
            Dim file As String = Directory.GetFiles(UserOptions.OutputFolder & "\mdb")(i)
            Dim name As String = Replace(Path.GetFileName(file), ".mdb", "")
            Dim name_found_in_ListView As Boolean = False
            Dim index As Integer
            For i_list = 0 To Connections.GetLength(0) - 1
                If name = Connections(i_list, 0) Then
                    name_found_in_ListView = True
                    index = i_list
                    Exit For
                End If
            Next
            If name_found_in_ListView Then
                'make the proper changes
                Dim co As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                              "Data Source=" & file)
                co.Open()
                Dim cm As New OleDbCommand("select * from [Results]", co)
                Dim rd As OleDbDataReader = cm.ExecuteReader
                ' Every Results row starts with the combination number in column 0, but the column
                ' holding the failure flag depends on the connection type, e.g. 15 for
                ' BeamColumnPlate and 46 for BasePlate.
                Select Case Connections(index, 1)
                    Case "BeamColumnPlate"
                        'index mdb is set to checked if the result is not ok!
                        While rd.Read
                            Dim combo_number As String = rd.Item(0)
                            ' A True flag appends "-" and the number, so failures in combinations
                            ' 3 and 7 give "-3-7".
                            If rd.Item(15) Then Connections(index, 2) &= "-" & combo_number
                        End While
                    Case "BeamColumnDoubleCleat"
                        'index mdb is set to checked if the result is not ok!
                        While rd.Read
                            Dim combo_number As String = rd.Item(0)
                            If rd.Item(21) Then Connections(index, 2) &= "-" & combo_number
                        End While

                    Case "BeamOnBeam"
                        'index mdb is set to checked if the result is Not ok!
                        While rd.Read
                            Dim combo_number As String = rd.Item(0)
                            If rd.Item(19) Then Connections(index, 2) &= "-" & combo_number
                        End While

                    Case "BasePlate"
                        'index mdb is set to checked if the result is Not ok!
                        While rd.Read
                            Dim combo_number As String = rd.Item(0)
                            If rd.Item(46) Then Connections(index, 2) &= "-" & combo_number
                        End While

                    Case "EndPlateBeamColumn"
                        'index mdb is set to checked if the result is Not ok!
                        While rd.Read
                            Dim combo_number As String = rd.Item(0)
                            If rd.Item(47) Then Connections(index, 2) &= "-" & combo_number
                        End While

                    Case "EndPlate_Beam_Splices"
                        'index mdb is set to checked if the result is Not ok!
                        While rd.Read
                            Dim combo_number As String = rd.Item(0)
                            If rd.Item(9) Then Connections(index, 2) &= "-" & combo_number
                        End While


                    Case "BeamsCont"
                        'index mdb is set to checked if the result is Not ok!
                        While rd.Read
                            Dim combo_number As String = rd.Item(0)
                            If rd.Item(21) Then Connections(index, 2) &= "-" & combo_number
                        End While

                    Case "Bracing"
                        'index mdb is set to checked if the result is Not ok!
                        While rd.Read
                            Dim combo_number As String = rd.Item(0)
                            If rd.Item(27) Then Connections(index, 2) &= "-" & combo_number
                        End While
                End Select
                ' The reader is closed before its connection so that each mdb file is released
                ' before the next one is opened.
                rd.Close()
                co.Close()
            End If
        Next
        ListView1.Items.Clear()

        Dim li As ListViewItem
        For i = 0 To Connections.GetLength(0) - 1
            Dim current_type As String = ""
            ' The list is rebuilt the same way as on load, except that this suffix is taken from
            ' names ending in "2".
            If Connections(i, 0).EndsWith("2") Then current_type = " 2"


            li = New ListViewItem(Connections(i, 0).Substring(0, Connections(i, 0).IndexOf("[") - 1))
            li.SubItems.Add(Connections(i, 0).Substring(Connections(i, 0).IndexOf("[") + 1, Connections(i, 0).LastIndexOf("]") - Connections(i, 0).LastIndexOf("[") - 1) & current_type)
            If Connections(i, 2) <> "" Then
                li.ForeColor = System.Drawing.Color.Red
            Else
                li.ForeColor = System.Drawing.Color.Green
            End If
            li.Font = New System.Drawing.Font("Arial", 9, Drawing.FontStyle.Regular)
            ListView1.Items.Add(li)
        Next
        'Selecting the first item
        ListView1.Items(0).Selected = True

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateChanges.Click
        RefreshConnectionsThatFail()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenWithECPraxis3J.Click
        'Finding the selected connection
        'Connections(i,1) connection type
        'Connections(i,2) combos that fail
        If ListView1.SelectedIndices.Count = 0 Then Exit Sub
        Dim targetfolder As String = ECPraxis3JFolder
        ' The output folder is wrapped in "#" and appended straight after the input file path in
        ' the command line.
        Dim dataline As String = "#" & UserOptions.OutputFolder & "#"
        Dim connection_full_name As String = ListView1.Items(ListView1.SelectedIndices.Item(0)).Text

        Dim ecpFile As String
        For i = 0 To Connections.GetLength(0) - 1
            ' Depends on con_type having been set by an earlier selection; e.g. "C12" plus
            ' "[BasePlate]" gives "C12 [BasePlate]".
            If Connections(i, 0) = connection_full_name & " " & con_type Then
                ' Each type maps to its own program subfolder and input file extension, such as
                ' ".ecp3j07" for BasePlate, and the file path is passed after a "-" switch.
                Select Case Connections(i, 1)
                    Case "BeamColumnPlate"
                        'Beam column plate 
                        ecpFile = UserOptions.OutputFolder & "\ECPraxis3J files\" & Connections(i, 0) & ".ecp3j02"
                        ' Shell starts the program minimized with focus and returns without
                        ' waiting for it to exit.
                        Shell(targetfolder & "\Beam Column Plate\BeamColumnPlate.exe -" & ecpFile & dataline, AppWinStyle.MinimizedFocus)
                    Case "BeamColumnDoubleCleat"
                        'Beam column double cleat 
                        ecpFile = UserOptions.OutputFolder & "\ECPraxis3J files\" & Connections(i, 0) & ".ecp3j03"
                        Shell(targetfolder & "\Beam Column with double cleat\DoubleCleat.exe -" & ecpFile & dataline, AppWinStyle.MinimizedFocus)
                    Case "BeamOnBeam"
                        'Beam on beam
                        ecpFile = UserOptions.OutputFolder & "\ECPraxis3J files\" & Connections(i, 0) & ".ecp3j04"
                        Shell(targetfolder & "\Beam on Beam\BeamOnBeam.exe -" & ecpFile & dataline, AppWinStyle.MinimizedFocus)
                    Case "BasePlate"
                        ' Column base plate
                        ecpFile = UserOptions.OutputFolder & "\ECPraxis3J files\" & Connections(i, 0) & ".ecp3j07"
                        Shell(targetfolder & "\Column Base Plate\ColumnBase.exe -" & ecpFile & dataline, AppWinStyle.MinimizedFocus)
                    Case "EndPlateBeamColumn"
                        ' Endplate beam column
                        ecpFile = UserOptions.OutputFolder & "\ECPraxis3J files\" & Connections(i, 0) & ".ecp3j06"
                        Shell(targetfolder & "\Endplate Beam Column\EndPlateBeamColumn.exe -" & ecpFile & dataline, AppWinStyle.MinimizedFocus)
                    Case "EndPlate_Beam_Splices"
                        ' Endplate beam splices
                        ecpFile = UserOptions.OutputFolder & "\ECPraxis3J files\" & Connections(i, 0) & ".ecp3j01"
                        Shell(targetfolder & "\Endplate Beam Splices\EndplateBeamSplices.exe -" & ecpFile & dataline, AppWinStyle.MinimizedFocus)
                    Case "BeamsCont"
                        'Flange Web plates beams connection
                        ecpFile = UserOptions.OutputFolder & "\ECPraxis3J files\" & Connections(i, 0) & ".ecp3j05"
                        Shell(targetfolder & "\Flange Web plates beams connection\FlangeWebPlateBeamSplices.exe -" & ecpFile & dataline, AppWinStyle.MinimizedFocus)
                    Case "Bracing"
                        'Bracing
                        ecpFile = UserOptions.OutputFolder & "\ECPraxis3J files\" & Connections(i, 0) & ".ecp3j08"
                        Shell(targetfolder & "\Bracing\Bracing.exe -" & ecpFile & dataline, AppWinStyle.MinimizedFocus)
                End Select
            End If

        Next

    End Sub
End Class
