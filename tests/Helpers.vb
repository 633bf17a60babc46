<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the program's message and input boxes as a user would: a timer on the test's own thread
''' finds the modal box, notes its text in Said and clicks the next queued answer ("Yes", "No", "OK",
''' or "=text" typed into an input box before OK). With nothing queued it clicks OK, or Cancel.
''' </summary>
Public Module Dialogs
    Public Said As New List(Of String)
    Private ReadOnly Answers As New Queue(Of String)
    Private WithEvents oTimer As Timer

    Public Sub Answer(ParamArray sAnswers() As String)
        For Each s As String In sAnswers
            Answers.Enqueue(s)
        Next
    End Sub

    Public Sub Reset()
        Said.Clear()
        Answers.Clear()
        If oTimer Is Nothing Then oTimer = New Timer With {.Interval = 50, .Enabled = True}
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs) Handles oTimer.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not frm.Modal Then Continue For
            Dim oText = frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim txb As TextBox = frm.Controls.OfType(Of TextBox).FirstOrDefault()
            If oText IsNot Nothing Then
                Said.Add(CStr(oText.GetValue(frm)))
            Else
                Said.Add(String.Join(" ", frm.Controls.OfType(Of Label).Select(Function(l) l.Text)))
            End If
            Dim sAnswer As String = If(Answers.Count > 0, Answers.Dequeue(), "OK")
            If sAnswer.StartsWith("=") Then
                ' An input box's text box, or a file dialog's file name box.
                Dim box As Control = If(CType(txb, Control), frm.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown))
                box.Text = sAnswer.Substring(1)
                sAnswer = CType(frm.AcceptButton, Button).Text
            End If
            ' An answer the box does not offer is noted, and the box is cancelled.
            Dim btn As Button = frm.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = sAnswer)
            If btn Is Nothing Then
                Said.Add("(no " & sAnswer & ")")
                btn = frm.Controls.OfType(Of Button).First(Function(b) {"Cancel", "No", "OK"}.Contains(b.Text.Replace("&", "")))
            End If
            btn.PerformClick()
        Next
    End Sub
End Module

''' <summary>
''' A test on a database file of its own, made with SQL; the program's settings point at it, and
''' every window is closed afterwards.
''' </summary>
Public MustInherit Class DatabookTest
    Implements IDisposable
    Protected sDb As String

    ''' <summary>
    ''' Two loaded projects and their parts, as Load Parts from Layout writes them.
    ''' </summary>
    Protected Const ProjectsSql As String =
        "CREATE TABLE tblProjects (IDproj INTEGER PRIMARY KEY AUTOINCREMENT, LayoutFile Text (100), VariantName Text (100), ProjectName Text (100), ProjectVersion text (40));" &
        "CREATE TABLE tblParts (IDpart INTEGER PRIMARY KEY AUTOINCREMENT, IDproj long, RefDes Text (10), [Part Number] Text (40), Decal text (40));" &
        "INSERT INTO tblProjects VALUES (1, 'BRD33.pcb', '', 'BRD33', 'A'), (2, 'BRD40.pcb', '', 'BRD40', 'B');" &
        "INSERT INTO tblParts (IDproj, RefDes, [Part Number], Decal) VALUES (1, 'R1', 'R-10K', 'R0603'), (1, 'C1', 'C-10N', 'C0603'), (2, 'R1', 'R-1K', 'R0402');"

    ''' <summary>
    ''' The tests run in a folder of their own: the program takes its first command-line argument,
    ''' here the runner's "Tests.dll", as a database when such a file is found.
    ''' </summary>
    Protected Sub New()
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dialogs.Reset()
        SavePASetting("UserName", "")
        SavePASetting("AccessCode", "")
        SavePASetting("DebugMode", "False")
        SavePASetting("ForgetDB", "False")
        SavePASetting("PartNumberField", "Part Number")
        SavePASetting("DecalField", "PKG_TYPE")
        sIndexFieldNmPartNumber = Nothing
        sDecalField = Nothing
        IniContents = Nothing
        IniContentsDB = Nothing
        sIgnoredTables = Nothing
        bDebug = False
    End Sub

    ''' <summary>
    ''' Three tables with a Part Number: Resistor and Capacitor with an integer key, Audio without.
    ''' </summary>
    Protected Function MakeDatabook(Optional ByVal sMoreSql As String = "") As String
        sDb = IO.Path.Combine(Environment.CurrentDirectory, "databook.mdb")
        Using cn As New SqliteConnection("Data Source=" & sDb)
            cn.Open()
            Using cmd As New SqliteCommand("CREATE TABLE Resistor (ID INTEGER PRIMARY KEY, [Part Number] TEXT (40), PKG_TYPE TEXT (40), Value DOUBLE);" &
                "CREATE TABLE Capacitor (ID INTEGER PRIMARY KEY, [Part Number] TEXT (40), PKG_TYPE TEXT (40), Voltage INTEGER);" &
                "CREATE TABLE Audio ([Part Number] TEXT (40), PKG_TYPE TEXT (40), Impedance INTEGER);" &
                "INSERT INTO Resistor VALUES (1, 'R-10K', 'R0603', 10000), (2, 'R-1K', 'R0402', 1000);" &
                "INSERT INTO Capacitor VALUES (1, 'C-10N', 'C0603', 50);" &
                "INSERT INTO Audio VALUES ('A-SPK', 'SPK20', 8);" & sMoreSql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        SavePASetting("DefaultDB", sDb)
        strDBFilename = sDb
        Return sDb
    End Function

    Protected Function Query(ByVal sSql As String) As String
        Using cn As New SqliteConnection("Data Source=" & sDb)
            cn.Open()
            Dim sRows As New List(Of String)
            Using rdr = New SqliteCommand(sSql, cn).ExecuteReader()
                While rdr.Read()
                    Dim sCols As New List(Of String)
                    For i As Integer = 0 To rdr.FieldCount - 1
                        sCols.Add(rdr(i).ToString())
                    Next
                    sRows.Add(String.Join("|", sCols))
                End While
            End Using
            Return String.Join(";", sRows)
        End Using
    End Function

    Protected Sub Pick(ByVal lst As ListView, ByVal sText As String)
        lst.SelectedItems.Clear()
        lst.Items.Cast(Of ListViewItem).First(Function(i) i.Text = sText).Selected = True
    End Sub

    ''' <summary>
    ''' A click on a control that has no PerformClick, such as a label.
    ''' </summary>
    Protected Sub Click(ByVal ctl As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' The grid's rows, visible cells joined; the empty new row is left out.
    ''' </summary>
    Protected Function Cells(ByVal dgv As DataGridView) As String()
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Where(Function(c) c.Visible).Select(Function(c) Convert.ToString(c.Value)))).Where(Function(s) s.Trim("|"c) <> "").ToArray()
    End Function

    Protected Function Texts(ByVal lst As ListView) As String()
        Return lst.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
    End Function

    Friend ReadOnly Property Forms As Global.DxDBTweaker.My.MyProject.MyForms
        Get
            Return Global.DxDBTweaker.My.MyProject.Forms
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            frm.Close()
        Next
        Application.DoEvents()
    End Sub
End Class
