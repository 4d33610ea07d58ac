' The example host: a short program that does the host page editor's part for the plug-in. It
' keeps one page through the stand-in kernel of stubs/, draws it, shows the chosen object's tabs and
' property grid, and saves, opens and exports the page.

Imports KernelManageObject
Imports LMHypKernelWrp9
Imports LMFField

Public Module Program
    ''' <summary>
    ''' Windows Forms needs the single-threaded apartment on its UI thread, so Main carries
    ''' STAThread.
    ''' </summary>
    <STAThread()> _
    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        ' The page path is the first command-line argument, or "page.lmp" in the working directory
        ' when none is given; Save later overwrites that same path, and Export writes beside it
        ' with ".html" appended, e.g. "page.lmp.html".
        Application.Run(New HostForm(If(args.Length > 0, args(0), "page.lmp")))
    End Sub
End Module

Public Class HostForm
    Inherits Form

    Private ReadOnly m_path As String
    Private ReadOnly m_kernel As New CLMKernel("Page")
    Private ReadOnly m_page As New PictureBox With {.BackColor = Color.White, .BorderStyle = BorderStyle.FixedSingle}
    Private ReadOnly m_list As New ListView With {.View = View.Details, .FullRowSelect = True, .HideSelection = False, .MultiSelect = False}
    Private ReadOnly m_tabs As New TabControl
    Private ReadOnly m_tabField As New TabPage("Field")
    Private ReadOnly m_tabOptions As New TabPage("Options")
    Private ReadOnly m_tabPosition As New TabPage("Position")
    Private ReadOnly m_options As New TabOptions With {.Dock = DockStyle.Fill}
    Private ReadOnly m_position As New TabPosition With {.Dock = DockStyle.Fill}
    Private ReadOnly m_grid As New PropertyGrid
    ''' <summary>
    ''' Set only in List_SelectedIndexChanged; it stays Nothing until the user picks a row, and the
    ''' grid only gets an object after it is set, so grid events can rely on it.
    ''' </summary>
    Private m_chosen As CLMObject

    Public Sub New(ByVal path As String)
        m_path = path
        Text = "LMFField example host - " & System.IO.Path.GetFileName(path)
        ClientSize = New Size(1260, 760)

        Dim buttons As New FlowLayoutPanel With {.Location = New Point(4, 4), .Size = New Size(620, 32)}
        buttons.Controls.AddRange(New Control() {MakeButton("New field", AddressOf NewField_Click), MakeButton("Copy", AddressOf Copy_Click),
                                                 MakeButton("Save", AddressOf Save_Click), MakeButton("Export", AddressOf Export_Click)})
        m_page.SetBounds(4, 40, 620, 420)
        m_list.SetBounds(4, 466, 620, 290)
        m_list.Columns.Add("Object", 200)
        m_list.Columns.Add("Info", 380)
        ' RefreshList adds one thumbnail per row and uses the last image's index, so row order and
        ' image order always match.
        m_list.SmallImageList = New ImageList With {.ImageSize = New Size(16, 16)}
        m_tabs.SetBounds(632, 4, 624, 380)
        m_tabOptions.Controls.Add(m_options)
        m_tabPosition.Controls.Add(m_position)
        m_tabs.TabPages.AddRange(New TabPage() {m_tabField, m_tabOptions, m_tabPosition})
        m_grid.SetBounds(632, 390, 624, 366)
        Controls.AddRange(New Control() {buttons, m_page, m_list, m_tabs, m_grid})

        AddHandler m_page.Paint, AddressOf Page_Paint
        AddHandler m_list.SelectedIndexChanged, AddressOf List_SelectedIndexChanged
        AddHandler m_grid.PropertyValueChanged, AddressOf Grid_PropertyValueChanged
        ' Both size and property changes name the object that changed, so one handler serves both.
        AddHandler m_kernel.SizeChanged, AddressOf Kernel_Changed
        AddHandler m_kernel.PropertyChanged, AddressOf Kernel_Changed
        AddHandler m_kernel.Modified, AddressOf Kernel_Modified

        ' An existing file is read as written by Save; otherwise a fresh page gets a Form object
        ' at (10, 10) and then one field, which lands at y = 20 + 45 × 1 = 65 because the form is
        ' already counted.
        If File.Exists(path) Then
            LoadPage()
        Else
            m_kernel.AddObject(New OBJForm(), "Form1", 10, 10)
            AddField()
        End If
        RefreshList()
    End Sub

    Private Shared Function MakeButton(ByVal text As String, ByVal handler As EventHandler) As Button
        Dim button As New Button With {.Text = text, .AutoSize = True}
        AddHandler button.Click, handler
        Return button
    End Function

    ''' <summary>Puts a new field on the page, and takes it off again when it refuses.</summary>
    Private Function AddField() As OBJFField
        Dim field As New OBJFField()
        Dim number As Integer = 1
        ' Finds the lowest free number from 1 up: with preset name P and objects P1 and P2 on the
        ' page, the loop stops at 3 and the field is named P3.
        While m_kernel.FindObject(field.GetPresetName() & number) IsNot Nothing
            number += 1
        End While
        Dim name As String = field.GetPresetName() & number
        ' The y position uses the object count before this field is added, so each new object sits
        ' 45 pixels below the previous slot, e.g. the third object (count 2) goes to y 110.
        m_kernel.AddObject(field, name, 20, 20 + 45 * m_kernel.Objects.Count)
        ' CanCreateObject is asked only after AddObject has called Init, so the field already has
        ' its wrapper; on refusal it is removed by its name and the caller gets Nothing.
        If Not field.CanCreateObject() Then
            m_kernel.RemoveObject(name)
            Return Nothing
        End If
        Return field
    End Function

    Private Sub NewField_Click(ByVal sender As Object, ByVal e As EventArgs)
        AddField()
        RefreshList()
    End Sub

    Private Sub Copy_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Only a chosen field can be copied; anything else is ignored.
        If m_chosen Is Nothing OrElse Not TypeOf m_chosen.ManageObject Is OBJFField Then Exit Sub
        Dim copy As OBJFField = AddField()
        If copy Is Nothing Then Exit Sub
        ' The copy first gets its own name and position from AddField; CopyFrom then takes the
        ' chosen field's settings and RecalcFormField brings the copy up to date before the list
        ' is rebuilt.
        copy.CopyFrom(m_chosen.ManageObject)
        copy.RecalcFormField()
        RefreshList()
    End Sub

    Private Sub Save_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Each object becomes a record: marker, name, x and y on one line each, then whatever the
        ' object's own Save writes, then a "}" line. Width and height are not written here.
        Using writer As New StreamWriter(m_path)
            Dim fio As New KernFileIO.KernFileIO(writer)
            For Each obj As CLMObject In m_kernel.Objects
                fio.WriteString(obj.ManageObject.SetPageMarkerTag())
                fio.WriteString(obj.objectname)
                fio.WriteString(obj.x.ToString())
                fio.WriteString(obj.y.ToString())
                obj.ManageObject.Save(fio)
                fio.WriteString("}")
            Next
        End Using
    End Sub

    Private Sub LoadPage()
        Using reader As New StreamReader(m_path)
            Dim fio As New KernFileIO.KernFileIO(reader)
            Dim marker As String = "", name As String = "", x As String = "", y As String = "", closing As String = ""
            ' Reads records until no characters remain; a file that ends inside a record makes
            ' LoadStringW throw.
            While reader.Peek() >= 0
                fio.LoadStringW(marker)
                fio.LoadStringW(name)
                fio.LoadStringW(x)
                fio.LoadStringW(y)
                ' Builds one instance of each known kind and keeps the first whose marker equals
                ' the line read; First throws when none matches, and if both kinds gave the same
                ' marker the form would win.
                Dim obj As CLMManageObject = New CLMManageObject() {New OBJForm(), New OBJFField()}.First(Function(o) o.SetPageMarkerTag() = marker)
                ' The object is registered, and so initialised with its wrapper, before its Load
                ' reads its own lines.
                m_kernel.AddObject(obj, name, CInt(x), CInt(y))
                obj.Load(fio)
                ' Consumes the "}" line so the next pass starts at the next record's marker; its
                ' text is not checked.
                fio.LoadStringW(closing)
            End While
        End Using
    End Sub

    ''' <summary>Writes PAGE.html: the objects' style, their markup, then their script.</summary>
    Private Sub Export_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using writer As New StreamWriter(m_path & ".html")
            Dim fio As New KernFileIO.KernFileIO(writer)
            fio.WriteString("<html><head><style>")
            ' Three passes in list order, style then markup then script; each object's list index
            ' is passed as its z-index in the first pass and as the tab argument in the second.
            For Each obj As CLMObject In m_kernel.Objects
                obj.ManageObject.ExportCSSObject(fio, "", "", "", m_kernel.Objects.IndexOf(obj), True, obj.x, obj.y, obj.w, obj.h)
            Next
            fio.WriteString("</style></head><body>")
            For Each obj As CLMObject In m_kernel.Objects
                obj.ManageObject.ExportHTMLLayoutObjectPre(fio, "", "", "", "", m_kernel.Objects.IndexOf(obj))
            Next
            ' LMObjects and objindex are declared once, in the same script block, before any
            ' object's script is written.
            fio.WriteString("<script>var LMObjects = new Array(); var objindex = 0;")
            For Each obj As CLMObject In m_kernel.Objects
                obj.ManageObject.ExportToDHTML(fio, "", "")
            Next
            fio.WriteString("</script></body></html>")
        End Using
    End Sub

    Private Sub Page_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' Objects are drawn in list order, so later ones paint over earlier ones.
        For Each obj As CLMObject In m_kernel.Objects
            obj.ManageObject.Draw(e.Graphics, obj.x, obj.y, obj.w, obj.h)
            If obj Is m_chosen Then
                Using pen As New Pen(Color.Blue) With {.DashStyle = Drawing2D.DashStyle.Dot}
                    ' The dotted box leaves one clear pixel around the object: a 100 × 30 object
                    ' at (20, 65) fills x 20 to 119, and the box runs from x 18 to 121 and y 63 to
                    ' 96.
                    e.Graphics.DrawRectangle(pen, obj.x - 2, obj.y - 2, obj.w + 3, obj.h + 3)
                End Using
            End If
        Next
    End Sub

    Private Sub Kernel_Changed(ByVal objectname As String)
        m_page.Invalidate()
        Dim item As ListViewItem = m_list.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) i.Text = objectname)
        If item IsNot Nothing Then item.SubItems(1).Text = m_kernel.FindObject(objectname).ManageObject.GetInfo()
        ' The grid is rebuilt after the current event has been handled, not inside it; BeginInvoke
        ' needs a window handle, which does not exist yet while the constructor is loading the
        ' page.
        If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf RefreshGrid))
    End Sub

    ''' <summary>The grid's list of properties follows the field's kind, so it is built anew.</summary>
    Private Sub RefreshGrid()
        Dim properties As LMWebCreatorKernelRes9.ClassBasePropertiesObject = m_grid.SelectedObject
        If properties Is Nothing Then Exit Sub
        ' Clearing globalizedProps and handing the grid the same object again makes it read the
        ' property list anew.
        properties.globalizedProps = Nothing
        m_grid.SelectedObject = Nothing
        m_grid.SelectedObject = properties
    End Sub

    ''' <summary>Lists the page's objects, each with its thumbnail, name and information.</summary>
    Private Sub RefreshList()
        ' Items and images are cleared together so that image indices start from 0 again.
        m_list.Items.Clear()
        m_list.SmallImageList.Images.Clear()
        For Each obj As CLMObject In m_kernel.Objects
            Dim thumbnail As New Bitmap(16, 16)
            Using g As Graphics = Graphics.FromImage(thumbnail)
                obj.ManageObject.DrawThumbnail(g, 16, 16)
            End Using
            m_list.SmallImageList.Images.Add(thumbnail)
            Dim item As ListViewItem = m_list.Items.Add(obj.objectname, m_list.SmallImageList.Images.Count - 1)
            item.SubItems.Add(obj.ManageObject.GetInfo())
        Next
        m_page.Invalidate()
    End Sub

    Private Sub List_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' A change of selection also fires while no row is selected; that pass is skipped and the
        ' previous choice stays.
        If m_list.SelectedItems.Count = 0 Then Exit Sub
        For Each tabform As TabFormField In m_tabField.Controls.OfType(Of TabFormField)()
            ' Finish runs on the old Field tab while m_chosen still names the previous object.
            tabform.Finish()
        Next
        m_chosen = m_kernel.FindObject(m_list.SelectedItems(0).Text)
        ShowFieldTab()
        m_chosen.ManageObject.SetTabOptions(m_options)
        m_chosen.ManageObject.SetTabPosition(m_position)
        ' The property class may be Nothing, which the base object gives; otherwise it gets the
        ' kernel and grid before the grid shows it.
        Dim properties As LMWebCreatorKernelRes9.ClassBasePropertiesObject = m_chosen.ManageObject.GetPropertyClass()
        If properties IsNot Nothing Then properties.Init(m_kernel, m_grid)
        m_grid.SelectedObject = properties
        m_page.Invalidate()
    End Sub

    ''' <summary>
    ''' Shows the chosen object's Field tab anew. A change in the grid leaves the tab's controls out
    ''' of date, and an edit in the tab would write them back over it.
    ''' </summary>
    Private Sub ShowFieldTab()
        ' ToList takes a copy first, because disposing a control takes it out of the collection
        ' being walked.
        For Each tabform As TabFormField In m_tabField.Controls.OfType(Of TabFormField)().ToList()
            tabform.Dispose()
        Next
        m_chosen.ManageObject.ShowTabElement(m_tabField)
    End Sub

    Private Sub Grid_PropertyValueChanged(ByVal s As Object, ByVal e As PropertyValueChangedEventArgs)
        ' The grid only raises this after a selection, so m_chosen is set; the list row, page and
        ' grid are refreshed, and then the Field tab is rebuilt.
        Kernel_Changed(m_chosen.objectname)
        ShowFieldTab()
    End Sub

    ''' <summary>Only the grid's items drop-down reports Modified: its change is not a property value.</summary>
    Private Sub Kernel_Modified()
        m_page.Invalidate()
        ' The Field tab is rebuilt only after the drop-down's own handling has finished, and only
        ' once the window has a handle.
        If m_chosen IsNot Nothing AndAlso IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf ShowFieldTab))
    End Sub
End Class
