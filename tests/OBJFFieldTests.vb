Imports LMHypKernelWrp9

''' <summary>
''' Exercises the form field through the calls the host makes: the creation check, Init defaults,
''' saving and loading, HTML, CSS and script export, drawing, copying, and the lists of page forms
''' and variables. Each test builds a page with NewPage and AddField from the Page module, so a
''' field's settings are in place before Init runs. Most pages carry the form Form1 because OBJForm
''' writes only the fields that name it as their owner form. Exported text is captured with the
''' Export helper, which runs a writer against a KernFileIO over a StringWriter.
''' </summary>
Public Class OBJFFieldTests

    <Fact>
    Public Sub CreateRefusesAPageWithoutFormAndInitSetsTheTextFieldUp()
        ' Without a form on the page, CanCreateObject opens a message box; Answer closes it with
        ' OK, and the field must then refuse to be created.
        Dim field As OBJFField = AddField(NewPage(False), "Input1", OBJFField.EFormType.TYPE_INPUTTEXT)
        ' Starts at True so the assertion below passes only if the call itself returned False.
        Dim created As Boolean = True
        Answer(DialogResult.OK, Sub() created = field.CanCreateObject())
        Assert.False(created)

        field = AddField(NewPage(True), "Input1", OBJFField.EFormType.TYPE_INPUTTEXT)
        Assert.True(field.CanCreateObject())
        ' Once Form1 is on the page, creation is allowed, and Init is expected to give a text
        ' field a width of 143, twelve events ending in OnSelect, and three actions.
        Assert.Equal(143, field.m_objectwrp.w)
        Dim events() As String = Nothing, actions() As String = Nothing
        field.m_objectwrp.GetEventsName(events)
        field.m_objectwrp.GetActionsName(actions)
        Assert.Equal(12, events.Length)
        Assert.Equal("OnSelect", events(11))
        Assert.Equal({"Enable();", "Disable();", "ToggleEnableState();"}, actions)
    End Sub

    <Fact>
    Public Sub SaveThenLoadKeepsADropDownAndItsItems()
        Dim kernel As CLMKernel = NewPage(True)
        Dim field As OBJFField = AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTCOMBOBOX,
            Sub(f) f.m_ListValue = {Item("Red", "1", True), Item("Blue", "", False)})
        field.m_Variable = "colour"
        Dim text As New StringWriter()
        field.Save(New KernFileIO.KernFileIO(text))
        ' The first line of the saved text is expected to be NULL; the split accepts both CRLF and
        ' LF line ends.
        Assert.Equal("NULL", text.ToString().Split({vbCrLf, vbLf}, StringSplitOptions.None)(0))

        ' Loading into a text field named Input2 must replace its kind, settings and items with
        ' the saved ones, so every value checked below comes from the text and not from AddField.
        Dim loaded As OBJFField = AddField(kernel, "Input2", OBJFField.EFormType.TYPE_INPUTTEXT)
        loaded.Load(New KernFileIO.KernFileIO(New StringReader(text.ToString())))
        Assert.Equal(OBJFField.EFormType.TYPE_INPUTCOMBOBOX, loaded.m_type)
        Assert.Equal("", loaded.m_OwnerForm)
        Assert.Equal("colour", loaded.m_Variable)
        Assert.Equal("", loaded.m_Value)
        ' Each item is flattened to value|associate|selected, so an empty associate value shows as
        ' two bars in a row.
        Assert.Equal({"Red|1|True", "Blue||False"}, loaded.m_ListValue.Select(Function(i) i.m_value & "|" & i.m_associatevalue & "|" & i.m_selected))
        ' The width is expected to match the saved field's width after loading.
        Assert.Equal(field.m_objectwrp.w, loaded.m_objectwrp.w)
    End Sub

    <Fact>
    Public Sub LoadThrowsWhenTheValueBlockIsCutShort()
        Dim kernel As CLMKernel = NewPage(True)
        Dim field As OBJFField = AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTTEXT)
        Dim text As New StringWriter()
        field.Save(New KernFileIO.KernFileIO(text))
        ' Dropping the closing marker of the value block makes Load read on to the end of the
        ' text, where it is expected to throw EndOfStreamException instead of returning.
        Dim cut As String = text.ToString().Replace("[/Value]", "")
        Assert.Throws(Of EndOfStreamException)(Sub() field.Load(New KernFileIO.KernFileIO(New StringReader(cut))))
    End Sub

    ''' <summary>
    ''' Runs write against a KernFileIO over a fresh StringWriter and returns all the text it wrote.
    ''' </summary>
    Private Shared Function Export(ByVal write As Action(Of KernFileIO.KernFileIO)) As String
        Dim text As New StringWriter()
        write(New KernFileIO.KernFileIO(text))
        Return text.ToString()
    End Function

    <Fact>
    Public Sub ExportWritesTheCssHtmlAndScriptOfTheFields()
        Dim kernel As CLMKernel = NewPage(True)
        Dim check As OBJFField = AddField(kernel, "Check1", OBJFField.EFormType.TYPE_INPUTCHECKBOX)
        ' Worked example: the 100 and 50 passed to the call come out as left 96px and top 46px,
        ' four pixels up and to the left, with the given z-index 3.
        Assert.Contains("#Check1 {visibility:inherit;overflow:visible;position:absolute;z-index:3;left:96px;top:46px;}",
                        Export(Sub(fio) check.ExportCSSObject(fio, "", "", "", 3, True, 100, 50, 13, 13)))

        ' Input1 and List1 name Form1 as their owner, but Check1 names none, so OBJForm's Fields
        ' leaves Check1 out of the form's HTML.
        Dim text As OBJFField = AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTTEXT,
            Sub(f)
                f.m_OwnerForm = "Form1"
                f.m_required = True
                f.m_mustdigit = True
                f.m_maxlength = 8
            End Sub)
        Dim list As OBJFField = AddField(kernel, "List1", OBJFField.EFormType.TYPE_INPUTLISTBOX,
            Sub(f)
                f.m_OwnerForm = "Form1"
                f.m_ListValue = {Item("Red", "1", True), Item("Blue", "", False)}
            End Sub)
        Dim form As KernelManageObject.CLMManageObject = kernel.FindObject("Form1").ManageObject
        ' The form writes its own element and then each owned field's markup inside it.
        Dim html As String = Export(Sub(fio) form.ExportHTMLLayoutObjectPre(fio, "", "", "", "", 0))
        Assert.StartsWith("<form name='Form1'", html)
        ' A maxlength of 8 is expected as maxlength=8, and the id and name put the prefixes obj
        ' and v before the field name.
        Assert.Contains("<input type='text' id='objInput1' name='vInput1' maxlength=8 onclick=FireEvent('Input1','_OnClick');", html)
        Assert.Contains("<select id='objList1' name='vList1' size='1' ", html)
        ' A checked item becomes the selected option; an item with an associate value uses it as
        ' the option value, and one without uses its own text, as Blue does.
        Assert.Contains("<option selected value='1'>Red</option>" & Environment.NewLine & "<option value='Blue'>Blue</option>" & Environment.NewLine & "</select>", html)
        Assert.DoesNotContain("Check1", html)

        ' Only Input1 writes a line: Check1 is not owned, and List1 adds no script, so the whole
        ' output is one line, with Input1 at z-index 0 as the first owned field in page order.
        Dim script As String = Export(Sub(fio) form.ExportToDHTML(fio, "", ""))
        ' OBJForm passes the name, x, y, w, h, visible flag and z-index as base parameters, and
        ' the field puts its owner form right after the name.
        Assert.Equal("LMObjects[objindex++] = LMInputField(""Input1"",""Form1"",100,50,143," & text.m_objectwrp.h & ",true,0,true,false,false,true);" & Environment.NewLine, script)

        Dim area As OBJFField = AddField(kernel, "Area1", OBJFField.EFormType.TYPE_INPUTTEXT,
            Sub(f)
                f.m_multilines = True
                f.m_wraptype = OBJFField.EWrapType.TYPE_PHYSICAL
            End Sub)
        ' A multi-line text field is written as a textarea, and exporting it directly does not
        ' need a form to own it.
        Assert.Contains("<textarea id='objArea1' name='vArea1' rows=3 wrap='PHYSICAL' onclick=", Export(Sub(fio) area.FormFieldExportHTMLLayout(fio, "Form1")))
    End Sub

    <Fact>
    Public Sub DrawPaintsTheFieldInItsBoxAndEachKindItsThumbnail()
        Dim kernel As CLMKernel = NewPage(True)
        Dim field As OBJFField = AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTTEXT)
        ' Worked example: drawn at 10,20 with a size of 143 by 21, the corners at 10,20 and 152,40
        ' (10+143-1, 20+21-1) are black, a pixel inside is white, and the pixels just outside at
        ' 9,19 and 154,30 keep the gray background.
        Using bmp As New Bitmap(200, 60), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.Gray)
            field.Draw(g, 10, 20, 143, 21)
            Assert.Equal(Color.Gray.ToArgb(), bmp.GetPixel(9, 19).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(10, 20).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(152, 40).ToArgb())
            Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(140, 30).ToArgb())
            Assert.Equal(Color.Gray.ToArgb(), bmp.GetPixel(154, 30).ToArgb())
        End Using

        ' Every kind except TYPE_NULL is expected to paint white at the centre of a 32 by 32
        ' thumbnail, while TYPE_NULL leaves that pixel gray.
        For Each kind As OBJFField.EFormType In [Enum].GetValues(GetType(OBJFField.EFormType))
            field.m_type = kind
            Using bmp As New Bitmap(32, 32), g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Gray)
                field.DrawThumbnail(g, 32, 32)
                Assert.Equal(kind <> OBJFField.EFormType.TYPE_NULL, bmp.GetPixel(16, 16).ToArgb() = Color.White.ToArgb())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub CopyTakesTheSettingsAndItsOwnItems()
        Dim kernel As CLMKernel = NewPage(True)
        Dim source As OBJFField = AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTLISTBOX,
            Sub(f)
                f.m_ListValue = {Item("Red", "1", True)}
                f.m_size = 4
                f.m_Variable = "colour"
                f.m_allowmultiselect = True
            End Sub)
        Dim copy As OBJFField = AddField(kernel, "Input2", OBJFField.EFormType.TYPE_INPUTTEXT)
        ' CopyFrom is expected to take the kind, size, variable, multi-select flag and items from
        ' the source.
        copy.CopyFrom(source)
        Assert.Equal(OBJFField.EFormType.TYPE_INPUTLISTBOX, copy.m_type)
        Assert.Equal(4, copy.m_size)
        Assert.Equal("colour", copy.m_Variable)
        Assert.True(copy.m_allowmultiselect)
        Assert.Equal("Red", copy.m_ListValue(0).m_value)
        ' Renaming the copy's item leaves the source's item unchanged, so the items are copied and
        ' not shared.
        copy.m_ListValue(0).m_value = "Green"
        Assert.Equal("Red", source.m_ListValue(0).m_value)
    End Sub

    <Fact>
    Public Sub TheFieldListsThePageFormsAndVariables()
        Dim kernel As CLMKernel = NewPage(True)
        ' Form2 is added after Form1, so both forms are listed in page order.
        kernel.AddObject(New OBJForm(), "Form2", 0, 100)
        Dim field As OBJFField = AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTTEXT, Sub(f) f.m_Variable = "first")
        ' Input2 sets no variable and is expected to be missing from the variable list.
        AddField(kernel, "Input2", OBJFField.EFormType.TYPE_INPUTHIDDEN)
        AddField(kernel, "Input3", OBJFField.EFormType.TYPE_INPUTCHECKBOX, Sub(f) f.m_Variable = "third")
        Dim forms() As String = Nothing, variables() As String = Nothing
        field.LoadListFormName(forms)
        field.LoadListVariable(variables)
        Assert.Equal({"Form1", "Form2"}, forms)
        Assert.Equal({"first", "third"}, variables)
    End Sub
End Class
