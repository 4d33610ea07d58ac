' Models one HTML form input as a kernel-managed page object. The input can be text (plain,
' password or multi-line), a list, a combo, a checkbox, a radio button, a hidden field or a
' button. It keeps its settings in public fields, sizes and paints a design-time preview, persists
' itself to a kernel file, and exports HTML, CSS and script for the published page. Init must run
' first: it binds the object wrapper and kernel, loads bitmaps from the resource manager,
' registers extra events and actions, and sizes the field. Load reads the exact line sequence Save
' writes, then rebuilds list items from the bracketed value text and recalculates the size.
' FormFieldExportHTMLLayout and FormFieldExportToDHTML take the form name as a parameter, while
' the generic export overrides here write little or nothing.
Imports System.Drawing
Imports LMHypKernelWrp9.CLMObject

''' <summary>
''' Settings are public fields, so the property class, the tab form and CopyFrom on another instance
''' read and write them directly.
''' </summary>
Public Class OBJFField
    Inherits KernelManageObject.CLMManageObject
    ''' <summary>
    ''' Set in Init from the object wrapper; RecalcFormField, Draw and the object-list scans all
    ''' depend on it, so none of them may run before Init.
    ''' </summary>
    Private m_kernel As LMHypKernelWrp9.CLMKernel
    ''' <summary>
    ''' Created in Init and used to map kernel object names back to their managed objects when
    ''' scanning the page for forms and variables.
    ''' </summary>
    Public m_kernelmanage As KernManage.CKernelManage
    ''' <summary>
    ''' Created in Init around the wrapper and this field; GetPropertyClass hands it out and returns
    ''' Nothing before Init.
    ''' </summary>
    Public m_netcomclass As FormFieldPropertyClass

    ''' <summary>
    ''' One list or combo entry: m_value is the displayed text, m_associatevalue the value submitted
    ''' for it (export falls back to m_value when it is empty), m_selected the initial selection.
    ''' </summary>
    Public Class CValue
        Public m_associatevalue As String
        Public m_value As String
        Public m_selected As Boolean
    End Class

    ''' <summary>
    ''' Name of the owning form; written as NULL when empty and mapped back to an empty string on
    ''' Load.
    ''' </summary>
    Public m_OwnerForm As String = ""

    ''' <summary>
    ''' A value of -1 means unset for size, maxlength, cols and rows: the HTML writers omit a
    ''' negative size or maxlength, and RecalcFormField falls back to fixed default widths and a
    ''' three-row height.
    ''' </summary>
    Public m_size As Integer = -1
    Public m_maxlength As Integer = -1
    Public m_cols As Integer = -1
    Public m_rows As Integer = -1
    ''' <summary>
    ''' Form variable name submitted for this field; FormFieldExportHTMLLayout fills it with "v"
    ''' plus the object name when empty, and that change stays in the object and is saved
    ''' afterwards.
    ''' </summary>
    Public m_Variable As String = ""
    ''' <summary>
    ''' Holds the text value, button caption or hidden value; for list and combo types it holds the
    ''' brace-delimited item text only between LoadValue and LoadListFromValue, and is cleared
    ''' afterwards.
    ''' </summary>
    Public m_Value As String = ""
    ''' <summary>
    ''' Starts as an empty array rather than Nothing, so every Count-based loop over it works before
    ''' any items exist.
    ''' </summary>
    Public m_ListValue() As CValue = New CValue() {}

    ''' <summary>
    ''' Compared in InputButtonHTML against the submit and reset values of
    ''' FormFieldPropertyClass.EButtonAction; any other value gives the exported button no click
    ''' handler.
    ''' </summary>
    Public m_buttonaction As Integer = 1

    Public m_checked As Boolean = False
    Public m_password As Boolean = False
    Public m_multilines As Boolean = False
    Public m_allowmultiselect As Boolean = False
    Public m_enabled As Boolean = True
    Public m_required As Boolean = False
    Public m_mustdigit As Boolean = False
    Public m_mustalpha As Boolean = False
    Public m_mustmail As Boolean = False

    ''' <summary>
    ''' Only OFF, PHYSICAL and VIRTUAL produce a wrap attribute on export; TYPE_DEFAULT leaves it
    ''' out. Saved as its integer value.
    ''' </summary>
    Public Enum EWrapType
        TYPE_DEFAULT = 1
        TYPE_OFF = 2
        TYPE_PHYSICAL = 3
        TYPE_VIRTUAL = 4
    End Enum
    Public m_wraptype As EWrapType = EWrapType.TYPE_DEFAULT

    ''' <summary>
    ''' Save writes m_type as its integer and Load casts it back, so these numbers are part of the
    ''' file format; TYPE_NULL has no sizing, drawing or export branch.
    ''' </summary>
    Public Enum EFormType
        TYPE_NULL = 0
        TYPE_INPUTTEXT = 1
        TYPE_INPUTLISTBOX = 2
        TYPE_INPUTCOMBOBOX = 3
        TYPE_INPUTCHECKBOX = 4
        TYPE_INPUTRADIOBOX = 5
        TYPE_INPUTHIDDEN = 6
        TYPE_INPUTBUTTON = 7
    End Enum

    Public m_type As EFormType = EFormType.TYPE_INPUTTEXT

    ''' <summary>
    ''' Preview bitmaps loaded in Init. Magenta is made transparent in the radio and check images;
    ''' the combo and arrow images are drawn as loaded.
    ''' </summary>
    Public m_bmpRadioCheck As System.Drawing.Bitmap
    Public m_bmpRadioUnCheck As System.Drawing.Bitmap
    Public m_bmpCheckCheck As System.Drawing.Bitmap
    Public m_bmpCheckUnCheck As System.Drawing.Bitmap
    Public m_bmpComboDown As System.Drawing.Bitmap
    Public m_bmpArrowDown As System.Drawing.Bitmap
    Public m_bmpArrowUp As System.Drawing.Bitmap
    Public m_bmpArrowUpDown As System.Drawing.Bitmap

    ''' <summary>
    ''' One thumbnail per field type, made transparent on magenta in Init and drawn scaled by
    ''' DrawThumbnail.
    ''' </summary>
    Public m_bmpInputTextThumbnail As System.Drawing.Bitmap
    Public m_bmpInputRadioThumbnail As System.Drawing.Bitmap
    Public m_bmpInputCheckThumbnail As System.Drawing.Bitmap
    Public m_bmpInputComboThumbnail As System.Drawing.Bitmap
    Public m_bmpInputListThumbnail As System.Drawing.Bitmap
    Public m_bmpInputHiddenThumbnail As System.Drawing.Bitmap
    Public m_bmpInputButtonThumbnail As System.Drawing.Bitmap

    ''' <summary>
    ''' Resource set supplying both the localized strings and the bitmaps; it is created with the
    ''' instance, so it is ready before Init runs.
    ''' </summary>
    Private m_ResMan As System.Resources.ResourceManager = New System.Resources.ResourceManager("LMFField.strings", Me.GetType().Assembly)

    ''' <summary>
    ''' Appends this field's events and actions to the lists the object wrapper already holds, then
    ''' writes the merged lists back. Names and descriptions must come back index-aligned, because
    ''' the count of names places entries in both arrays.
    ''' </summary>
    Private Sub AddEventsActions()
        Dim listname() As String = Nothing
        Dim listdesc() As String = Nothing
        Dim evcount As Integer
        Dim addevcount As Integer
        ' add extra events
        m_objectwrp.GetEventsName(listname)
        m_objectwrp.GetEventsDescription(listdesc)
        evcount = listname.Count()
        ' Ten appended events, plus OnSelect for types other than combo and list. Because ReDim
        ' takes an upper bound, evcount + addevcount leaves room for addevcount + 1 new slots.
        ' With five existing events on a text field, the arrays grow to 17 entries and slots 5
        ' through 16 are filled.
        addevcount = 10
        If (m_type <> EFormType.TYPE_INPUTCOMBOBOX) And _
            (m_type <> EFormType.TYPE_INPUTLISTBOX) Then
            addevcount += 1
        End If

        ReDim Preserve listname(evcount + addevcount)
        ReDim Preserve listdesc(evcount + addevcount)
        listname(evcount) = "OnEnable"
        listdesc(evcount) = m_ResMan.GetString("RES_EVENT_OnEnable")
        listname(evcount + 1) = "OnDisable"
        listdesc(evcount + 1) = m_ResMan.GetString("RES_EVENT_OnDisable")
        listname(evcount + 2) = "OnClick"
        listdesc(evcount + 2) = m_ResMan.GetString("RES_EVENT_OnClick")
        listname(evcount + 3) = "OnMouseDown"
        listdesc(evcount + 3) = m_ResMan.GetString("RES_EVENT_OnMouseDown")
        listname(evcount + 4) = "OnMouseUp"
        listdesc(evcount + 4) = m_ResMan.GetString("RES_EVENT_OnMouseUp")
        listname(evcount + 5) = "OnEnter"
        listdesc(evcount + 5) = m_ResMan.GetString("RES_EVENT_OnEnter")
        listname(evcount + 6) = "OnLeave"
        listdesc(evcount + 6) = m_ResMan.GetString("RES_EVENT_OnLeave")
        listname(evcount + 7) = "OnChange"
        listdesc(evcount + 7) = m_ResMan.GetString("RES_EVENT_OnChange")
        listname(evcount + 8) = "OnKeyDown"
        listdesc(evcount + 8) = m_ResMan.GetString("RES_EVENT_OnKeyDown")
        listname(evcount + 9) = "OnKeyPress"
        listdesc(evcount + 9) = m_ResMan.GetString("RES_EVENT_OnKeyPress")
        listname(evcount + 10) = "OnKeyUp"
        listdesc(evcount + 10) = m_ResMan.GetString("RES_EVENT_OnKeyUp")
        ' This test must match the one that sized the arrays; otherwise the OnSelect slot would
        ' not exist or would be left empty.
        If (m_type <> EFormType.TYPE_INPUTCOMBOBOX) And _
            (m_type <> EFormType.TYPE_INPUTLISTBOX) Then
            listname(evcount + 11) = "OnSelect"
            listdesc(evcount + 11) = m_ResMan.GetString("RES_EVENT_OnSelect")
        End If
        m_objectwrp.SetEventsNameDescription(listname, listdesc)
        ' Cleared so the ByRef action getters start from fresh arrays instead of the event lists.
        listname = Nothing
        listdesc = Nothing

        ' add extra actions
        m_objectwrp.GetActionsName(listname)
        m_objectwrp.GetActionsDescription(listdesc)
        evcount = listname.Count()
        ' An upper bound of evcount + 2 gives exactly the three action slots filled below.
        ReDim Preserve listname(evcount + 2)
        ReDim Preserve listdesc(evcount + 2)
        listname(evcount) = "Enable();"
        listdesc(evcount) = m_ResMan.GetString("RES_ACTION_ENABLE")
        listname(evcount + 1) = "Disable();"
        listdesc(evcount + 1) = m_ResMan.GetString("RES_ACTION_DISABLE")
        listname(evcount + 2) = "ToggleEnableState();"
        listdesc(evcount + 2) = m_ResMan.GetString("RES_ACTION_TOGGLEENABLESTATE")
        m_objectwrp.SetActionsNameDescription(listname, listdesc)

    End Sub

    ''' <summary>
    ''' Must run before anything that touches m_kernel, m_objectwrp or the bitmaps. The wrapper is
    ''' stored first because m_objectwrp reads it, the kernel is fetched through the wrapper, and
    ''' RecalcFormField at the end needs both.
    ''' </summary>
    Public Overrides Sub Init(ByVal objet As Object)
        ' create backup object for the netcom communication class
        m_privateobjectwrp = objet
        m_objectwrp.GetKernel(m_kernel)

        m_kernelmanage = New KernManage.CKernelManage()
        m_netcomclass = New FormFieldPropertyClass(m_objectwrp, Me)
        ' load field images
        m_bmpRadioCheck = m_ResMan.GetObject("EditRadioCheck")
        m_bmpRadioCheck.MakeTransparent(Color.Magenta)
        m_bmpRadioUnCheck = m_ResMan.GetObject("EditRadioUnCheck")
        m_bmpRadioUnCheck.MakeTransparent(Color.Magenta)
        m_bmpCheckCheck = m_ResMan.GetObject("EditCheckCheck")
        m_bmpCheckCheck.MakeTransparent(Color.Magenta)
        m_bmpCheckUnCheck = m_ResMan.GetObject("EditCheckUnCheck")
        m_bmpCheckUnCheck.MakeTransparent(Color.Magenta)
        m_bmpComboDown = m_ResMan.GetObject("EditComboDown")

        m_bmpArrowDown = m_ResMan.GetObject("EditArrowDown")
        m_bmpArrowUp = m_ResMan.GetObject("EditArrowUp")
        m_bmpArrowUpDown = m_ResMan.GetObject("EditArrowUpDown")

        m_bmpInputTextThumbnail = m_ResMan.GetObject("ThumbnailInputText")
        m_bmpInputTextThumbnail.MakeTransparent(Color.Magenta)
        m_bmpInputRadioThumbnail = m_ResMan.GetObject("ThumbnailInputRadio")
        m_bmpInputRadioThumbnail.MakeTransparent(Color.Magenta)
        m_bmpInputCheckThumbnail = m_ResMan.GetObject("ThumbnailInputCheck")
        m_bmpInputCheckThumbnail.MakeTransparent(Color.Magenta)
        m_bmpInputComboThumbnail = m_ResMan.GetObject("ThumbnailInputCombo")
        m_bmpInputComboThumbnail.MakeTransparent(Color.Magenta)
        m_bmpInputListThumbnail = m_ResMan.GetObject("ThumbnailInputList")
        m_bmpInputListThumbnail.MakeTransparent(Color.Magenta)
        m_bmpInputHiddenThumbnail = m_ResMan.GetObject("ThumbnailInputHidden")
        m_bmpInputHiddenThumbnail.MakeTransparent(Color.Magenta)
        m_bmpInputButtonThumbnail = m_ResMan.GetObject("ThumbnailInputButton")
        m_bmpInputButtonThumbnail.MakeTransparent(Color.Magenta)

        ' Event registration depends on m_type as it stands now: OnSelect is added unless the
        ' field is already a list or combo.
        AddEventsActions()

        ' Gives the new object its type-derived width and height and notifies the kernel of both.
        Me.RecalcFormField()
        Me.SupportsApparition = True
    End Sub

    ''' <summary>
    ''' Blocks creation, with a warning box, when the page holds no form object; the field's export
    ''' methods take a form name.
    ''' </summary>
    Public Overrides Function CanCreateObject() As Boolean
        Dim listform() As String = Nothing

        Me.LoadListFormName(listform)
        If listform.Count <= 0 Then
            MsgBox(m_ResMan.GetString("RES_MUST_HAVE_FORM"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, m_ResMan.GetString("RES_ERROR"))
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Empty until Init has bound the wrapper, so calls that pass ObjectName before then pass an
    ''' empty name.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            If m_objectwrp Is Nothing Then
                Return ""
            Else
                Return m_objectwrp.objectname
            End If
        End Get
    End Property

    ''' <summary>
    ''' Typed view of the wrapper stored by Init; Nothing before then.
    ''' </summary>
    Public ReadOnly Property m_objectwrp() As LMHypKernelWrp9.CLMObject
        Get
            Return CType(m_privateobjectwrp, LMHypKernelWrp9.CLMObject)
        End Get
    End Property

    ''' <summary>
    ''' Shared point size for measuring in RecalcFormField and for the preview font in Draw, so
    ''' computed sizes match what is painted.
    ''' </summary>
    Private fontpointsize As Single = 9.5F
    ''' <summary>
    ''' Derives width and height from the type and settings, writes them to the wrapper, then
    ''' reports size and property changes to the kernel. Character-based widths use 5 pixels per
    ''' character (bordersize - 1) plus 26, and heights use the measured line height of the edit
    ''' font. It also raises m_cols and m_rows to at least 3 for multi-line text, changing the
    ''' stored settings.
    ''' </summary>
    Public Sub RecalcFormField()
        ' recalc W / H
        Dim measuretext As SizeF
        Dim g As Graphics
        Dim font As Font
        Dim w, h As Integer

        ' A screen Graphics used only for measuring; it and the font are disposed before the
        ' kernel notifications.
        g = System.Drawing.Graphics.FromHwnd(0)
        font = New Font(m_kernel.GetEditFont(), fontpointsize, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        ' Measuring both letter cases gives a line height that covers ascenders and descenders.
        ' Only the height is used, because the button branch replaces this measurement with its
        ' caption's.
        measuretext = g.MeasureString("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz", font)
        Dim bordersize As Integer
        Dim maxstrlen As Integer

        bordersize = 6
        If m_type = EFormType.TYPE_INPUTBUTTON Then
            maxstrlen = m_Value.Length
            measuretext = g.MeasureString(m_Value, font)
            ' An empty caption measures zero wide; 9 keeps the button visible, giving w = 3 * 9 /
            ' 2 + 0.5 = 14.
            If measuretext.Width = 0 Then
                measuretext.Width = 9
            End If
        End If

        Select Case m_type
            Case EFormType.TYPE_INPUTHIDDEN
                m_objectwrp.w() = 60
                m_objectwrp.h() = 22
            Case EFormType.TYPE_INPUTTEXT
                ' Examples: cols -1 gives 182 wide; cols 2 is raised to 3, giving 3 * 5 + 26 = 41.
                ' Rows -1 gives three lines plus 4; rows 10 gives ten lines plus 6.
                If m_multilines = True Then
                    h = measuretext.Height + 6
                    If m_cols = -1 Then
                        w = 182
                    Else
                        If m_cols < 3 Then
                            m_cols = 3
                        End If
                        w = (m_cols * (bordersize - 1) + 26)
                    End If
                    If m_rows = -1 Then
                        h = 3 * measuretext.Height + 4
                    Else
                        If m_rows < 3 Then
                            m_rows = 3
                        End If
                        h = (m_rows * measuretext.Height + 6)
                    End If

                    m_objectwrp.w() = w
                    m_objectwrp.h() = h
                Else
                    h = measuretext.Height + 6
                    ' Example: size 20 gives 20 * 5 + 26 = 126 pixels, and an unset size gives
                    ' 143; the height is one line plus 6.
                    If m_size = -1 Then
                        w = 143
                    Else
                        w = (m_size * (bordersize - 1) + 26)
                    End If
                    m_objectwrp.w() = w
                    m_objectwrp.h() = h
                End If
            Case EFormType.TYPE_INPUTCHECKBOX
                m_objectwrp.w() = 13
                m_objectwrp.h() = 13
            Case EFormType.TYPE_INPUTRADIOBOX
                m_objectwrp.w() = 12
                m_objectwrp.h() = 12
            ' Width follows the longest item text, at least one character: a longest item of 8
            ' characters gives 8 * 5 + 26 = 66. Height shows m_size rows when positive, otherwise
            ' one row, so a combo with an unset size is one line tall.
            Case EFormType.TYPE_INPUTCOMBOBOX, EFormType.TYPE_INPUTLISTBOX
                Dim maxitemlen As Integer = 1
                Dim nsize As Integer
                For i As Integer = 0 To m_ListValue.Count() - 1
                    nsize = m_ListValue(i).m_value.Length
                    If nsize > maxitemlen Then
                        maxitemlen = nsize
                    End If
                Next
                w = maxitemlen * (bordersize - 1) + 26
                Dim listitemcount As Integer = 1
                If m_size > 0 Then
                    listitemcount = m_size
                End If
                h = listitemcount * measuretext.Height + 6

                m_objectwrp.w() = w
                m_objectwrp.h() = h
            ' Caption width times 1.5, assigned to an Integer: a 40-pixel caption gives 60.5,
            ' which VB rounds half-to-even to 60.
            Case EFormType.TYPE_INPUTBUTTON
                h = measuretext.Height + 7
                w = 3 * measuretext.Width / 2 + 0.5
                m_objectwrp.w() = w
                m_objectwrp.h() = h
        End Select
        g.Dispose()
        font.Dispose()

        m_kernel.ReflectSizeChange(Me.ObjectName)
        m_kernel.ReflectPropertyChange(Me.ObjectName)
    End Sub

    ''' <summary>
    ''' Collects the non-empty variable names of field objects on the page, this one included, in
    ''' kernel list order; duplicates are kept. Returns an empty array when the kernel gives no
    ''' list.
    ''' </summary>
    Public Sub LoadListVariable(ByRef listvar() As String)
        Dim listobj() As String = Nothing

        ' Starts from an empty array so callers get a non-Nothing result even on the early exit.
        ReDim listvar(-1)

        m_kernel.GetListObjectName(listobj)
        If listobj Is Nothing Then
            Exit Sub
        End If

        Dim objmanage As KernelManageObject.CLMManageObject
        Dim objfield As OBJFField
        Dim curvarcount As Integer

        ' Starts at index 1, so the first entry of the kernel's name list is never examined.
        For i As Integer = 1 To listobj.Count - 1
            objmanage = m_kernelmanage.GetManageObjectFromName(m_kernel, listobj(i))
            If objmanage Is Nothing Then
                Continue For
            End If
            If objmanage.ObjectName = "" Then
                Continue For
            End If
            If TypeOf objmanage Is OBJFField Then
                objfield = CType(objmanage, OBJFField)
                If objfield.m_Variable <> "" Then
                    curvarcount = listvar.Count
                    ' Grows by one slot per match; an upper bound of curvarcount adds exactly one
                    ' element.
                    ReDim Preserve listvar(curvarcount)
                    listvar(curvarcount) = objfield.m_Variable
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Collects the names of form objects on the page, skipping unnamed ones; CanCreateObject uses
    ''' the count to decide whether a field may be created.
    ''' </summary>
    Public Sub LoadListFormName(ByRef listform() As String)
        Dim listobj() As String = Nothing
        Dim objname As String

        ReDim listform(-1)

        m_kernel.GetListObjectName(listobj)
        If listobj Is Nothing Then
            Exit Sub
        End If

        Dim objmanage As KernelManageObject.CLMManageObject
        Dim curvarcount As Integer

        For i As Integer = 1 To listobj.Count - 1
            objmanage = m_kernelmanage.GetManageObjectFromName(m_kernel, listobj(i))
            If objmanage Is Nothing Then
                Continue For
            End If
            If objmanage.ObjectName = "" Then
                Continue For
            End If

            ' Forms are recognised by the text of the runtime type name, so only a type named
            ' exactly OBJForm matches, not a subclass of it.
            objname = objmanage.GetType().Name
            If objname = "OBJForm" Then
                curvarcount = listform.Count
                ReDim Preserve listform(curvarcount)
                listform(curvarcount) = objmanage.ObjectName
            End If
        Next
    End Sub

    ''' <summary>
    ''' Skips lines up to the [Value] marker, then joins every non-empty line up to [/Value] with no
    ''' separator. Both markers must be present, since the loops end only on them. For list types,
    ''' the saved lines {a} {x} {1} and {b} {y} {0} come back as {a} {x} {1}{b} {y} {0}.
    ''' </summary>
    Public Function LoadValue(ByVal fio As KernFileIO.KernFileIO) As String
        Dim loadstr As String = ""
        Dim accustr As String = ""

        While True
            fio.LoadStringW(loadstr)
            If loadstr = "[Value]" Then
                Exit While
            End If
        End While

        While True
            fio.LoadStringW(loadstr)
            If loadstr = "[/Value]" Then
                Exit While
            End If
            If loadstr <> "" Then
                accustr = accustr + loadstr
            End If

        End While

        Return accustr
    End Function

    ''' <summary>
    ''' Rebuilds m_ListValue from the brace text that LoadValue returns. Splitting on { yields an
    ''' empty leading piece and then three pieces per item, each ending in } and perhaps a space,
    ''' which Replace and Trim strip.
    ''' </summary>
    Public Sub LoadListFromValue()
        Dim associate As String
        Dim items() As String = Split(m_Value, "{")
        ' For n items the split gives 3n + 1 pieces, and dividing by 3 gives n plus a third, which
        ' the Integer assignment rounds to n. Example: {a} {x} {1}{b} {y} {0} splits into 7
        ' pieces, 7 / 3 rounds to 2, and item 1 reads pieces 4, 5 and 6.
        Dim itemcount As Integer = items.Count() / 3
        ' Empty text splits into one piece, which rounds to zero items; the existing list and
        ' m_Value are then left unchanged.
        If itemcount = 0 Then
            Exit Sub
        End If

        ReDim m_ListValue(itemcount - 1)
        For i As Integer = 0 To itemcount - 1
            Dim curindex As Integer = i * 3
            Dim shownvalue As String = items(curindex + 1).Replace("}", "").Trim()
            associate = items(curindex + 2).Replace("}", "").Trim()
            ' The saved flag is 1 or 0, which VB's string-to-Boolean conversion turns into True
            ' and False.
            Dim selected As Boolean = CType(items(curindex + 3).Replace("}", "").Trim(), Boolean)
            Dim tmpobj As New CValue()

            tmpobj.m_value = shownvalue
            tmpobj.m_associatevalue = associate
            tmpobj.m_selected = selected
            m_ListValue(i) = tmpobj
        Next
        m_Value = ""        ' remove old value
    End Sub


    ''' <summary>
    ''' Reads the exact line order Save writes: owner form, variable, four space-separated lines of
    ''' four values each, then the [Value] block. Values convert through implicit VB conversion, so
    ''' each of those lines must have at least four parts in the expected order.
    ''' </summary>
    Public Overrides Function Load(ByVal fio As KernFileIO.KernFileIO) As Boolean
        Dim loadstr As String = ""

        fio.LoadStringW(m_OwnerForm)
        If m_OwnerForm = "NULL" Then
            m_OwnerForm = ""
        End If

        fio.LoadStringW(m_Variable)
        If m_Variable = "NULL" Then
            m_Variable = ""
        End If

        fio.LoadStringW(loadstr)
        Dim values() As String = loadstr.Split(New Char() {" "c})
        ' Booleans were written as 1 or 0 and convert back through the implicit string conversion.
        m_type = CType(values(0), EFormType)
        m_checked = values(1)
        m_password = values(2)
        m_multilines = values(3)

        fio.LoadStringW(loadstr)
        values = loadstr.Split(New Char() {" "c})
        m_size = values(0)
        m_maxlength = values(1)
        m_cols = values(2)
        m_rows = values(3)

        fio.LoadStringW(loadstr)
        values = loadstr.Split(New Char() {" "c})
        m_wraptype = values(0)
        m_allowmultiselect = values(1)
        m_enabled = values(2)
        m_buttonaction = values(3)

        fio.LoadStringW(loadstr)
        values = loadstr.Split(New Char() {" "c})
        m_required = values(0)
        m_mustdigit = values(1)
        m_mustalpha = values(2)
        m_mustmail = values(3)

        m_Value = LoadValue(fio)
        If (m_type = EFormType.TYPE_INPUTLISTBOX) Or _
            (m_type = EFormType.TYPE_INPUTCOMBOBOX) Then
            LoadListFromValue()
            ' Needed when the value text held no items, because LoadListFromValue then returns
            ' without clearing m_Value.
            m_Value = ""
        End If

        ' Resizes after loading, since the loaded type, size, cols and rows determine width and
        ' height.
        Me.RecalcFormField()

        Return True
    End Function

    Public Overrides Function SetPageMarkerTag() As String
        Return "FORMFIELD {"
    End Function

    ''' <summary>
    ''' Writes the layout Load expects: empty strings become NULL, enums are written as integers,
    ''' and Booleans as 1 or 0 by negating CInt, since True converts to -1. Example: the third
    ''' settings line for a new field with default wrap, multiselect off, enabled and button action
    ''' 1 is 1 0 1 1.
    ''' </summary>
    Public Overrides Function Save(ByVal fio As KernFileIO.KernFileIO) As Boolean
        Dim str As String = m_OwnerForm
        If str = "" Then
            str = "NULL"
        End If
        fio.WriteString(str)

        str = m_Variable
        If str = "" Then
            str = "NULL"
        End If
        fio.WriteString(str)

        fio.WriteString(CInt(m_type).ToString() & " " + _
                        (-CInt(m_checked)).ToString() + " " + _
                        (-CInt(m_password)).ToString() + " " + _
                        (-CInt(m_multilines)).ToString())

        fio.WriteString(m_size.ToString() & " " + _
                        m_maxlength.ToString() + " " + _
                        m_cols.ToString() + " " + _
                        m_rows.ToString())

        fio.WriteString(CInt(m_wraptype).ToString() & " " + _
                        (-CInt(m_allowmultiselect)).ToString() + " " + _
                        (-CInt(m_enabled)).ToString() + " " + _
                        m_buttonaction.ToString())

        fio.WriteString((-CInt(m_required)).ToString() & " " + _
                        (-CInt(m_mustdigit)).ToString() + " " + _
                        (-CInt(m_mustalpha)).ToString() + " " + _
                        (-CInt(m_mustmail)).ToString())

        fio.WriteString("[Value]")
        ' List and combo items are written one line each as {text} {associate value} {flag}; other
        ' types write m_Value as a single line.
        If (m_type = EFormType.TYPE_INPUTLISTBOX) Or _
            (m_type = EFormType.TYPE_INPUTCOMBOBOX) Then
            Dim objvalue As CValue

            For i As Integer = 0 To m_ListValue.Count - 1
                objvalue = m_ListValue(i)
                fio.WriteString("{" & objvalue.m_value & "} " + _
                                "{" & objvalue.m_associatevalue & "} " + _
                                "{" & (-CInt(objvalue.m_selected)).ToString() & "}")
            Next
        Else
            fio.WriteString(m_Value)
        End If
        fio.WriteString("[/Value]")

        Return True
    End Function

    ''' <summary>
    ''' Paints the design-time preview into the given rectangle by type. Text uses the kernel's edit
    ''' font at fontpointsize so it matches RecalcFormField's sizing, except multi-line text, which
    ''' uses Courier New.
    ''' </summary>
    Public Overrides Sub Draw(ByVal graf As Graphics, ByVal xi As Integer, ByVal yi As Integer, ByVal wi As Integer, ByVal hi As Integer)
        Dim curfont As New Font(m_kernel.GetEditFont(), fontpointsize, System.Drawing.FontStyle.Regular)

        Select Case m_type
            Case EFormType.TYPE_INPUTLISTBOX
                graf.FillRectangle(New SolidBrush(Color.White), xi, yi, wi, hi)
                graf.DrawRectangle(New Pen(Color.Black), xi, yi, wi - 1, hi - 1)

                Dim listitemcount As Integer = 1
                Dim bmp_w, bmp_h As Integer

                If m_size > 0 Then
                    listitemcount = Me.m_size
                End If

                ' Two or more visible rows show separate up and down arrows; a single row shows
                ' the combined arrow bitmap at the bottom.
                If listitemcount >= 2 Then
                    bmp_w = m_bmpArrowUp.Width
                    bmp_h = m_bmpArrowUp.Height
                Else
                    bmp_w = m_bmpArrowUpDown.Width
                    bmp_h = m_bmpArrowUpDown.Height
                End If

                ' Light strip under the arrows, as wide as the arrow bitmap and spanning the full
                ' inner height.
                graf.FillRectangle(New SolidBrush(Color.FromArgb(255, 250, 250, 250)), xi + wi - bmp_w - 2, yi + 1, bmp_w, hi - 2)
                If listitemcount >= 2 Then
                    graf.DrawImage(m_bmpArrowUp, xi + wi - bmp_w - 1, yi + 1)
                    graf.DrawImage(m_bmpArrowDown, xi + wi - bmp_w - 1, yi + hi - bmp_h - 1)
                Else
                    graf.DrawImage(m_bmpArrowUpDown, xi + wi - bmp_w - 1, yi + hi - bmp_h - 1)
                End If

                Dim flagdrawtext As TextFormatFlags
                Dim curitemstr As String

                For i As Integer = 0 To m_ListValue.Count() - 1
                    flagdrawtext = TextFormatFlags.PreserveGraphicsClipping

                    curitemstr = m_ListValue(i).m_value
                    ' Item i is placed at yi + 2 + 16 * i, so the third item sits at yi + 34; the
                    ' text rectangle stops left of the arrow strip.
                    TextRenderer.DrawText(graf, curitemstr, curfont, New Rectangle(xi + 1, yi + 2 + i * 16, wi - bmp_w - 3, 16), Color.Black, flagdrawtext)
                Next


            Case EFormType.TYPE_INPUTCOMBOBOX
                graf.FillRectangle(New SolidBrush(Color.White), xi, yi, wi, hi)
                graf.DrawRectangle(New Pen(Color.Black), xi, yi, wi - 1, hi - 1)

                Dim curitem As String
                Dim curstrlen As Integer

                curitem = ""
                ' Only the first selected entry is shown; with none selected the box stays blank.
                For i As Integer = 0 To m_ListValue.Count() - 1
                    If m_ListValue(i).m_selected = True Then
                        curitem += m_ListValue(i).m_value
                        Exit For
                    End If
                Next

                curstrlen = curitem.Length
                If curstrlen > 0 Then
                    TextRenderer.DrawText(graf, curitem, curfont, New Point(xi + 1, yi + 2), Color.Black, TextFormatFlags.PreserveGraphicsClipping)
                End If

                Dim bmp_w As Integer = m_bmpComboDown.Width
                graf.DrawImage(m_bmpComboDown, xi + wi - bmp_w - 1, yi + 1)

            Case EFormType.TYPE_INPUTHIDDEN
                graf.FillRectangle(New SolidBrush(Color.LightGray), xi, yi, wi, hi)
                graf.DrawRectangle(New Pen(Color.Black), xi, yi, wi - 1, hi - 1)
                If m_Value.Length > 0 Then
                    TextRenderer.DrawText(graf, m_Value, curfont, New Point(xi, yi + 3), Color.Black, TextFormatFlags.PreserveGraphicsClipping)
                End If

            Case EFormType.TYPE_INPUTTEXT
                Dim bmp_w, bmp_h As Integer
                Dim usefont2 As Font
                Dim flagdrawtext As TextFormatFlags

                graf.FillRectangle(New SolidBrush(Color.White), xi, yi, wi, hi)
                graf.DrawRectangle(New Pen(Color.Black), xi, yi, wi - 1, hi - 1)

                ' Multi-line text is wrapped in a rectangle that ends 5 pixels short of the arrow
                ' strip, with arrows at the top and bottom of the strip.
                If m_multilines = True Then
                    bmp_w = m_bmpArrowUp.Width
                    bmp_h = m_bmpArrowUp.Height

                    graf.FillRectangle(New SolidBrush(Color.FromArgb(255, 250, 250, 250)), xi + wi - bmp_w - 2, yi + 1, bmp_w, hi - 2)

                    usefont2 = New Font("Courier New", fontpointsize, System.Drawing.FontStyle.Regular)
                    flagdrawtext = TextFormatFlags.ExternalLeading Or TextFormatFlags.NoPrefix Or _
                                    TextFormatFlags.WordBreak Or TextFormatFlags.PreserveGraphicsClipping

                    TextRenderer.DrawText(graf, m_Value, usefont2, New Rectangle(xi + 1, yi + 1, wi - bmp_w - 1 - 5, hi - 1), Color.Black, flagdrawtext)
                    usefont2.Dispose()

                    graf.DrawImage(m_bmpArrowUp, xi + wi - bmp_w - 1, yi + 1)
                    graf.DrawImage(m_bmpArrowDown, xi + wi - bmp_w - 1, yi + hi - bmp_h - 1)

                Else
                    Dim secretstr As String
                    ' Password fields show one asterisk per character of the value, never the
                    ' value itself.
                    If m_password Then
                        secretstr = ""
                        For i As Integer = 0 To Me.m_Value.Length - 1
                            secretstr = secretstr + "*"
                        Next
                        TextRenderer.DrawText(graf, secretstr, curfont, New Point(xi + 1, yi + 3), Color.Black, TextFormatFlags.PreserveGraphicsClipping)
                    Else
                        TextRenderer.DrawText(graf, m_Value, curfont, New Point(xi + 1, yi + 3), Color.Black, TextFormatFlags.PreserveGraphicsClipping)
                    End If
                End If

            Case EFormType.TYPE_INPUTRADIOBOX
                If m_checked Then
                    graf.DrawImage(m_bmpRadioCheck, xi, yi)
                Else
                    graf.DrawImage(m_bmpRadioUnCheck, xi, yi)
                End If

            Case EFormType.TYPE_INPUTCHECKBOX
                If m_checked Then
                    graf.DrawImage(m_bmpCheckCheck, xi, yi)
                Else
                    graf.DrawImage(m_bmpCheckUnCheck, xi, yi)
                End If

            Case EFormType.TYPE_INPUTBUTTON
                ' Bevel: a dark right edge, white top and left edges, grey bottom and inner right
                ' edges, then the face fill inside them.
                graf.DrawLine(New Pen(Color.FromArgb(255, 113, 111, 100)), xi + wi - 1, yi, xi + wi - 1, yi + hi - 1)
                graf.DrawLine(Pens.White, xi, yi, xi + wi - 2, yi)
                graf.DrawLine(Pens.White, xi, yi, xi, yi + hi)
                Dim pen1 As New Pen(Color.FromArgb(255, 172, 158, 163))
                graf.DrawLine(pen1, xi + 1, yi + hi - 1, xi + wi - 2, yi + hi - 1)
                graf.DrawLine(pen1, xi + wi - 2, yi + hi - 1, xi + wi - 2, yi + 1)
                pen1.Dispose()
                graf.FillRectangle(New SolidBrush(Color.FromArgb(255, 236, 233, 216)), xi + 1, yi + 1, wi - 3, hi - 2)
                If m_Value.Length > 0 Then
                    Dim measure As SizeF
                    measure = graf.MeasureString(m_Value, curfont)
                    ' Centres the caption: with wi 60 and a measured width of 40, the text starts
                    ' at xi + 10 - 2 = xi + 8.
                    TextRenderer.DrawText(graf, m_Value, curfont, New Point(xi + CInt((wi - measure.Width) / 2) - 2, yi + 3), Color.Black, TextFormatFlags.PreserveGraphicsClipping)
                End If

        End Select
        curfont.Dispose()
    End Sub

    ''' <summary>
    ''' Scales the type's thumbnail to fill wi by hi from the origin; TYPE_NULL draws nothing.
    ''' </summary>
    Public Overrides Sub DrawThumbnail(ByVal graf As Graphics, ByVal wi As Integer, ByVal hi As Integer)
        Select Case m_type
            Case EFormType.TYPE_INPUTTEXT
                graf.DrawImage(m_bmpInputTextThumbnail, 0, 0, wi, hi)
            Case EFormType.TYPE_INPUTBUTTON
                graf.DrawImage(m_bmpInputButtonThumbnail, 0, 0, wi, hi)
            Case EFormType.TYPE_INPUTCHECKBOX
                graf.DrawImage(m_bmpInputCheckThumbnail, 0, 0, wi, hi)
            Case EFormType.TYPE_INPUTRADIOBOX
                graf.DrawImage(m_bmpInputRadioThumbnail, 0, 0, wi, hi)
            Case EFormType.TYPE_INPUTCOMBOBOX
                graf.DrawImage(m_bmpInputComboThumbnail, 0, 0, wi, hi)
            Case EFormType.TYPE_INPUTLISTBOX
                graf.DrawImage(m_bmpInputListThumbnail, 0, 0, wi, hi)
            Case EFormType.TYPE_INPUTHIDDEN
                graf.DrawImage(m_bmpInputHiddenThumbnail, 0, 0, wi, hi)
        End Select

    End Sub

    ''' <summary>
    ''' Writes a DIV named by the object id that wraps one input tag. Type, name, value and the size
    ''' attributes appear only when given: a negative size or maxlength is left out, while the
    ''' hidden field's zeros are written. Variable and value are HTML-encoded. Every listed browser
    ''' event calls FireEvent with the id and an underscore-prefixed event name.
    ''' </summary>
    Private Sub InputBaseTextHTML(ByVal fio As KernFileIO.KernFileIO, ByVal id As String, ByVal form As String, ByVal variable As String, ByVal size As Integer, ByVal maxlength As Integer, ByVal enable As Boolean, ByVal value As String, ByVal type As String)
        Dim cur_str As String = ""
        fio.WriteString("<DIV id=" + id + ">")
        cur_str = "<input "
        If type Is Nothing = False And type <> "" Then
            cur_str += "type='" + type + "' "
        End If
        If variable Is Nothing = False And variable <> "" Then
            ' The element id is obj plus the object id, which leaves the bare id for the wrapping
            ' DIV that the CSS rule targets.
            cur_str += "id='obj" + id + "' name='" + System.Net.WebUtility.HtmlEncode(variable) + "' "
        End If
        If size >= 0 Then
            cur_str += "size=" + size.ToString() + " "
        End If
        If maxlength >= 0 Then
            cur_str += "maxlength=" + maxlength.ToString() + " "
        End If
        If value Is Nothing = False And value <> "" Then
            cur_str += "value='" + System.Net.WebUtility.HtmlEncode(value) + "' "
        End If
        If enable = False Then
            cur_str += "disabled=true "
        End If
        cur_str += "onclick=FireEvent('" + id + "','_OnClick'); "
        cur_str += "ondblclick=FireEvent('" + id + "','_OnDblClick'); "
        cur_str += "onmousedown=FireEvent('" + id + "','_OnMouseDown'); "
        cur_str += "onmouseup=FireEvent('" + id + "','_OnMouseUp'); "
        cur_str += "onfocus=FireEvent('" + id + "','_OnEnter'); "
        cur_str += "onblur=FireEvent('" + id + "','_OnLeave'); "
        cur_str += "onchange=FireEvent('" + id + "','_OnChange'); "
        cur_str += "onkeydown=FireEvent('" + id + "','_OnKeyDown'); "
        cur_str += "onkeypress=FireEvent('" + id + "','_OnKeyPress'); "
        cur_str += "onkeyup=FireEvent('" + id + "','_OnKeyUp'); "
        cur_str += "onselect=FireEvent('" + id + "','_OnSelect'); "
        cur_str += ">"

        fio.WriteString(cur_str)
        fio.WriteString("</DIV>")
    End Sub

    ''' <summary>
    ''' Writes a textarea inside a DIV. Rows is raised to at least 3, matching the preview clamp;
    ''' cols is left out when negative and wrap when empty. The value is HTML-encoded as the element
    ''' content rather than as an attribute.
    ''' </summary>
    Private Sub InputTextAreaHTML(ByVal fio As KernFileIO.KernFileIO, ByVal id As String, ByVal form As String, ByVal variable As String, ByVal cols As Integer, ByVal rows As Integer, ByVal wrapbuffer As String, ByVal enable As Boolean, ByVal value As String)
        Dim cur_str As String = ""
        If rows < 3 Then
            rows = 3
        End If
        fio.WriteString("<DIV id=" + id + ">")
        cur_str = "<textarea "
        If variable Is Nothing = False And variable <> "" Then
            cur_str += "id='obj" + id + "' name='" + System.Net.WebUtility.HtmlEncode(variable) + "' "
        End If
        If cols >= 0 Then
            cur_str += "cols=" + cols.ToString() + " "
        End If
        cur_str += "rows=" + rows.ToString() + " "
        If wrapbuffer Is Nothing = False And wrapbuffer <> "" Then
            cur_str += "wrap='" + wrapbuffer + "' "
        End If
        If enable = False Then
            cur_str += "disabled=true "
        End If
        cur_str += "onclick=FireEvent('" + id + "','_OnClick'); "
        cur_str += "ondblclick=FireEvent('" + id + "','_OnDblClick'); "
        cur_str += "onmousedown=FireEvent('" + id + "','_OnMouseDown'); "
        cur_str += "onmouseup=FireEvent('" + id + "','_OnMouseUp'); "
        cur_str += "onfocus=FireEvent('" + id + "','_OnEnter'); "
        cur_str += "onblur=FireEvent('" + id + "','_OnLeave'); "
        cur_str += "onchange=FireEvent('" + id + "','_OnChange'); "
        cur_str += "onkeydown=FireEvent('" + id + "','_OnKeyDown'); "
        cur_str += "onkeypress=FireEvent('" + id + "','_OnKeyPress'); "
        cur_str += "onkeyup=FireEvent('" + id + "','_OnKeyUp'); "
        cur_str += "onselect=FireEvent('" + id + "','_OnSelect'); "
        cur_str += ">" + System.Net.WebUtility.HtmlEncode(value) + "</textarea>"

        fio.WriteString(cur_str)
        fio.WriteString("</DIV>")
    End Sub

    ''' <summary>
    ''' Writes a button input. When m_buttonaction is submit or reset, a click goes to
    ''' ButonOnClickSubmit or ButonOnClickReset with the id and form name; otherwise no click
    ''' handler is written. No onchange handler is emitted for buttons.
    ''' </summary>
    Private Sub InputButtonHTML(ByVal fio As KernFileIO.KernFileIO, ByVal id As String, ByVal form As String, ByVal variable As String, ByVal enable As Boolean, ByVal value As String, ByVal buttonaction As Integer)
        Dim cur_str As String = ""
        fio.WriteString("<DIV id=" + id + ">")
        cur_str = "<input type='Button'"
        If variable Is Nothing = False And variable <> "" Then
            cur_str += "id='obj" + id + "' name='" + System.Net.WebUtility.HtmlEncode(variable) + "' "
        End If
        If value Is Nothing = False And value <> "" Then
            cur_str += "value='" + System.Net.WebUtility.HtmlEncode(value) + "' "
        End If
        If enable = False Then
            cur_str += "disabled=true "
        End If
        If m_buttonaction = FormFieldPropertyClass.EButtonAction.TYPE_SUBMIT Then
            cur_str += "onclick=ButonOnClickSubmit('" + id + "','" + form + "'); "
        ElseIf m_buttonaction = FormFieldPropertyClass.EButtonAction.TYPE_RESET Then
            cur_str += "onclick=ButonOnClickReset('" + id + "','" + form + "'); "
        End If
        cur_str += "ondblclick=FireEvent('" + id + "','_OnDblClick'); "
        cur_str += "onmousedown=FireEvent('" + id + "','_OnMouseDown'); "
        cur_str += "onmouseup=FireEvent('" + id + "','_OnMouseUp'); "
        cur_str += "onfocus=FireEvent('" + id + "','_OnEnter'); "
        cur_str += "onblur=FireEvent('" + id + "','_OnLeave'); "
        cur_str += "onkeydown=FireEvent('" + id + "','_OnKeyDown'); "
        cur_str += "onkeypress=FireEvent('" + id + "','_OnKeyPress'); "
        cur_str += "onkeyup=FireEvent('" + id + "','_OnKeyUp'); "
        cur_str += "onselect=FireEvent('" + id + "','_OnSelect'); "
        cur_str += ">"

        fio.WriteString(cur_str)
        fio.WriteString("</DIV>")
    End Sub

    ''' <summary>
    ''' Writes a checkbox or radio input of the type the caller passes. Click and key press go to
    ''' CheckRadioOnClick and CheckRadioOnKeyPress rather than FireEvent, and the checked attribute
    ''' mirrors the flag passed in.
    ''' </summary>
    Private Sub InputCheckBoxRadioHTML(ByVal fio As KernFileIO.KernFileIO, ByVal id As String, ByVal form As String, ByVal variable As String, ByVal enable As Boolean, ByVal value As String, ByVal checked As Boolean, ByVal type As String)
        Dim cur_str As String = ""
        fio.WriteString("<DIV id=" + id + ">")
        cur_str = "<input type='" + type + "'"
        If variable Is Nothing = False And variable <> "" Then
            cur_str += "id='obj" + id + "' name='" + System.Net.WebUtility.HtmlEncode(variable) + "' "
        End If
        If value Is Nothing = False And value <> "" Then
            cur_str += "value='" + System.Net.WebUtility.HtmlEncode(value) + "' "
        End If
        If enable = False Then
            cur_str += "disabled=true "
        End If
        If checked Then
            cur_str += "checked "
        End If
        cur_str += "onclick=CheckRadioOnClick('" + id + "'); "
        cur_str += "onkeypress=CheckRadioOnKeyPress('" + id + "'); "
        cur_str += "ondblclick=FireEvent('" + id + "','_OnDblClick'); "
        cur_str += "onmousedown=FireEvent('" + id + "','_OnMouseDown'); "
        cur_str += "onmouseup=FireEvent('" + id + "','_OnMouseUp'); "
        cur_str += "onfocus=FireEvent('" + id + "','_OnEnter'); "
        cur_str += "onblur=FireEvent('" + id + "','_OnLeave'); "
        cur_str += "onkeydown=FireEvent('" + id + "','_OnKeyDown'); "
        cur_str += "onkeyup=FireEvent('" + id + "','_OnKeyUp'); "
        cur_str += "onselect=FireEvent('" + id + "','_OnSelect'); "
        cur_str += ">"
        fio.WriteString(cur_str)
        fio.WriteString("</DIV>")
    End Sub

    ''' <summary>
    ''' Writes a select element followed by one option per m_ListValue entry. A size of -1 omits the
    ''' size attribute, which is how the combo form is produced, and multiple appears only when
    ''' allowed.
    ''' </summary>
    Private Sub InputBaseListComboBoxHTML(ByVal fio As KernFileIO.KernFileIO, ByVal id As String, ByVal form As String, ByVal variable As String, ByVal size As Integer, ByVal allowmultiselect As Boolean, ByVal enable As Boolean)
        Dim cur_str As String = ""
        Dim itemcount As Integer
        Dim cvalue As OBJFField.CValue
        fio.WriteString("<DIV id=" + id + ">")
        cur_str = "<select "
        If variable Is Nothing = False And variable <> "" Then
            cur_str += "id='obj" + id + "' name='" + System.Net.WebUtility.HtmlEncode(variable) + "' "
        End If
        If enable = False Then
            cur_str += "disabled=true "
        End If
        If size >= 0 Then
            cur_str += "size='" + size.ToString() + "' "
        End If
        If allowmultiselect Then
            cur_str += "multiple "
        End If
        cur_str += "onclick=FireEvent('" + id + "','_OnClick'); "
        cur_str += "ondblclick=FireEvent('" + id + "','_OnDblClick'); "
        cur_str += "onmousedown=FireEvent('" + id + "','_OnMouseDown'); "
        cur_str += "onmouseup=FireEvent('" + id + "','_OnMouseUp'); "
        cur_str += "onfocus=FireEvent('" + id + "','_OnEnter'); "
        cur_str += "onblur=FireEvent('" + id + "','_OnLeave'); "
        cur_str += "onchange=FireEvent('" + id + "','_OnChange'); "
        cur_str += "onkeydown=FireEvent('" + id + "','_OnKeyDown'); "
        cur_str += "onkeypress=FireEvent('" + id + "','_OnKeyPress'); "
        cur_str += "onkeyup=FireEvent('" + id + "','_OnKeyUp'); "
        cur_str += ">"
        fio.WriteString(cur_str)

        itemcount = m_ListValue.Count()
        For i As Integer = 0 To itemcount - 1
            cvalue = m_ListValue(i)
            cur_str = "<option "
            If cvalue.m_selected Then
                cur_str += "selected "
            End If
            ' The submitted value falls back to the display text when no associate value is set;
            ' both are HTML-encoded.
            If cvalue.m_associatevalue.Length > 0 Then
                cur_str += "value='" + System.Net.WebUtility.HtmlEncode(cvalue.m_associatevalue) + "'"
            Else
                cur_str += "value='" + System.Net.WebUtility.HtmlEncode(cvalue.m_value) + "'"
            End If
            cur_str += ">"
            cur_str += System.Net.WebUtility.HtmlEncode(cvalue.m_value)
            cur_str += "</option>"
            fio.WriteString(cur_str)
        Next
        fio.WriteString("</select>")
        fio.WriteString("</div>")
    End Sub

    ''' <summary>
    ''' Writes only the positioning rule; the passed geometry and CSS strings are not used, and the
    ''' wrapper's own x and y are used instead.
    ''' </summary>
    Public Overrides Function ExportCSSObject(ByVal fio As KernFileIO.KernFileIO, ByVal strCSSObj As String, ByVal strCSSFrame As String, ByVal userid As String, ByVal zindex As Integer, ByVal visible As Boolean, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean
        Me.FormFieldExportCSS(fio, zindex, visible)
        Return True
    End Function

    ''' <summary>
    ''' Emits one absolute-position rule keyed by #ObjectName at the wrapper's x and y. Checkboxes
    ''' and radios move 4 pixels up and left, so x 100 and y 50 become left:96px;top:46px. Hidden
    ''' objects get visibility:hidden; all others inherit.
    ''' </summary>
    Public Sub FormFieldExportCSS(ByVal fio As KernFileIO.KernFileIO, ByVal zindex As Integer, ByVal visible As Boolean)
        Dim visistate As String
        Dim objx, objy As Integer

        objx = Me.m_objectwrp.x
        objy = Me.m_objectwrp.y

        If Me.m_type = EFormType.TYPE_INPUTCHECKBOX Or Me.m_type = EFormType.TYPE_INPUTRADIOBOX Then
            objx -= 4                   ' mozilla vs ie rendering
            objy -= 4
        End If

        visistate = "inherit"
        If visible = False Then
            visistate = "hidden"
        End If
        fio.WriteString("#" + ObjectName + " {visibility:" + visistate + ";overflow:visible;position:absolute;z-index:" + zindex.ToString() + ";left:" + CStr(objx) + "px;top:" + CStr(objy) + "px;}")
    End Sub

    ''' <summary>
    ''' Writes nothing; this field's markup comes from FormFieldExportHTMLLayout, which takes the
    ''' form name.
    ''' </summary>
    Public Overrides Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String, ByRef tab As Integer) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Chooses the HTML writer by type, after first filling in a default variable name, which
    ''' changes the object itself. Password takes precedence over multi-line. A multi-line field
    ''' passes cols and rows through to the textarea writer, which raises rows to at least 3.
    ''' </summary>
    Public Sub FormFieldExportHTMLLayout(ByVal fio As KernFileIO.KernFileIO, ByVal formname As String)
        Dim typestr As String
        Dim sizeexport As Integer
        Dim maxlenexport As Integer

        If m_Variable = "" Then
            m_Variable = "v" + ObjectName
        End If

        Select Case m_type
            Case EFormType.TYPE_INPUTTEXT
                If m_password Then
                    typestr = "password"
                ElseIf m_multilines Then
                    typestr = "LMInputTextArea"
                Else
                    typestr = "text"
                End If
                If m_multilines Then
                    sizeexport = Me.m_cols
                    maxlenexport = Me.m_rows
                Else
                    sizeexport = Me.m_size
                    maxlenexport = Me.m_maxlength
                End If
                If m_multilines Then
                    Dim wraptype As String = ""

                    ' TYPE_DEFAULT has no case here, which leaves wraptype empty so no wrap
                    ' attribute is written.
                    Select Case Me.m_wraptype
                        Case EWrapType.TYPE_OFF
                            wraptype = "OFF"
                        Case EWrapType.TYPE_PHYSICAL
                            wraptype = "PHYSICAL"
                        Case EWrapType.TYPE_VIRTUAL
                            wraptype = "VIRTUAL"
                    End Select
                    InputTextAreaHTML(fio, ObjectName, formname, m_Variable, sizeexport, maxlenexport, wraptype, Me.m_enabled, m_Value)
                Else
                    InputBaseTextHTML(fio, ObjectName, formname, m_Variable, sizeexport, maxlenexport, Me.m_enabled, m_Value, typestr)
                End If

            Case EFormType.TYPE_INPUTHIDDEN
                InputBaseTextHTML(fio, ObjectName, formname, m_Variable, 0, 0, True, m_Value, "hidden")

            Case EFormType.TYPE_INPUTBUTTON
                InputButtonHTML(fio, ObjectName, formname, m_Variable, m_enabled, m_Value, m_buttonaction)

            Case EFormType.TYPE_INPUTCHECKBOX
                InputCheckBoxRadioHTML(fio, ObjectName, formname, m_Variable, m_enabled, m_Value, m_checked, "checkbox")

            Case EFormType.TYPE_INPUTRADIOBOX
                InputCheckBoxRadioHTML(fio, ObjectName, formname, m_Variable, m_enabled, m_Value, m_checked, "radio")

            Case EFormType.TYPE_INPUTLISTBOX
                Dim cursize As Integer

                cursize = m_size
                ' An unset size becomes 1, so a list box always carries a size attribute; the
                ' combo passes -1 to leave it out and never allows multiple selection.
                If cursize = -1 Then
                    cursize = 1
                End If
                InputBaseListComboBoxHTML(fio, ObjectName, formname, m_Variable, cursize, _
                                          m_allowmultiselect, m_enabled)

            Case EFormType.TYPE_INPUTCOMBOBOX
                InputBaseListComboBoxHTML(fio, ObjectName, formname, m_Variable, -1, _
                                          False, m_enabled)


        End Select
    End Sub

    ''' <summary>
    ''' Writes nothing; script setup comes from FormFieldExportToDHTML, which takes the form name.
    ''' </summary>
    Public Overrides Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Writes one script statement that registers the field in LMObjects. strBaseParam is split on
    ''' commas and pieces 1 through 6 are inserted verbatim as script arguments, so it needs at
    ''' least seven pieces; piece 0 is not used. List and combo types write nothing.
    ''' </summary>
    Public Sub FormFieldExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal strBaseParam As String, ByVal formname As String)
        Dim instruction As String
        Dim parameters() As String = LMWebCreatorKernelRes9.VBHelpers.LMSplitString(strBaseParam, ",")


        Select Case m_type
            Case EFormType.TYPE_INPUTTEXT
                instruction = "LMObjects[objindex++] = LMInputField(""" & ObjectName & """,""" & formname & """," + _
                                parameters(1) + "," + _
                                parameters(2) + "," + _
                                parameters(3) + "," + _
                                parameters(4) + "," + _
                                parameters(5) + "," + _
                                parameters(6) + ","
                ' The validation flags follow in the order digit, alpha, mail, required, written
                ' as script literals.
                If m_mustdigit Then
                    instruction = instruction & "true,"
                Else
                    instruction = instruction & "false,"
                End If
                If m_mustalpha Then
                    instruction = instruction & "true,"
                Else
                    instruction = instruction & "false,"
                End If
                If m_mustmail Then
                    instruction = instruction & "true,"
                Else
                    instruction = instruction & "false,"
                End If
                If m_required Then
                    instruction = instruction & "true"
                Else
                    instruction = instruction & "false"
                End If
                instruction = instruction & ");"
                fio.WriteString(instruction)
                ' Multi-line fields also get a browser-conditional statement that lowers the
                ' textarea's rows by one, addressed through the form name and variable name.
                If m_multilines Then
                    fio.WriteString("if(is.ns && is.opera==false && is.safari==false) document." + formname + "." + m_Variable + ".rows--;")
                End If

            Case EFormType.TYPE_INPUTHIDDEN
                ' Hidden fields pass only piece 2, fixed placeholders and four false flags.
                fio.WriteString("LMObjects[objindex++] = LMInputField(""" & ObjectName & """,""" & formname & """,0, " + _
                                parameters(2) + "," + _
                                "null,0,null,0,false,false,false,false);")

            ' Checkboxes and radios reuse LMInputField with all four validation flags false.
            Case EFormType.TYPE_INPUTCHECKBOX, EFormType.TYPE_INPUTRADIOBOX
                instruction = "LMObjects[objindex++] = LMInputField(""" & ObjectName & """,""" & formname & """," + _
                                parameters(1) + "," + _
                                parameters(2) + "," + _
                                parameters(3) + "," + _
                                parameters(4) + "," + _
                                parameters(5) + "," + _
                                parameters(6) + ","
                instruction = instruction + "false,false,false,false);"
                fio.WriteString(instruction)

            Case EFormType.TYPE_INPUTBUTTON
                instruction = "LMObjects[objindex++] = LMInputButton(""" & ObjectName & """,""" & formname & """," + _
                                parameters(1) + "," + _
                                parameters(2) + "," + _
                                parameters(3) + "," + _
                                parameters(4) + "," + _
                                parameters(5) + "," + _
                                parameters(6) + ");"

                fio.WriteString(instruction)

        End Select
    End Sub

    Public Overrides Function GetPresetName() As String
        Return m_ResMan.GetString("RES_ABRVNAMEINPUT")
    End Function

    ''' <summary>
    ''' Built in Init; Nothing before then.
    ''' </summary>
    Public Overrides Function GetPropertyClass() As Object
        Return m_netcomclass
    End Function

    ''' <summary>
    ''' The variable name serves as the object's info text, and is empty until one is set or export
    ''' assigns the default.
    ''' </summary>
    Public Overrides Function GetInfo() As String
        Return Me.m_Variable
    End Function

    ''' <summary>
    ''' The tab control is added to the page before its own Init runs.
    ''' </summary>
    Public Overrides Sub ShowTabElement(ByVal tab As System.Windows.Forms.TabPage)
        Dim tabform As New TabFormField(Me, m_objectwrp)
        tabform.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        tabform.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
        tab.Controls.Add(tabform)
        tabform.Init()
    End Sub

    ''' <summary>
    ''' tab is late-bound; it must expose an Init taking the wrapper and a caption, and a Visible
    ''' property.
    ''' </summary>
    Public Overrides Sub SetTabOptions(ByVal tab As Object)
        tab.Init(m_objectwrp, m_ResMan.GetString("RES_ABRVNAMEFORM"))
        tab.Visible = True
    End Sub

    ''' <summary>
    ''' Copies every setting from another field and deep-copies list entries into new CValue
    ''' objects, so later edits to either list stay separate. The source must be an OBJFField or the
    ''' cast throws. Bitmaps, kernel references and the wrapper are not copied, and the size is not
    ''' recalculated here.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal obj As KernelManageObject.CLMManageObject)
        Dim objfieldsrc As OBJFField = CType(obj, OBJFField)

        m_OwnerForm = objfieldsrc.m_OwnerForm
        m_size = objfieldsrc.m_size
        m_maxlength = objfieldsrc.m_maxlength
        m_cols = objfieldsrc.m_cols
        m_rows = objfieldsrc.m_rows
        m_Variable = objfieldsrc.m_Variable
        m_Value = objfieldsrc.m_Value
        m_buttonaction = objfieldsrc.m_buttonaction
        m_checked = objfieldsrc.m_checked
        m_password = objfieldsrc.m_password
        m_multilines = objfieldsrc.m_multilines
        m_allowmultiselect = objfieldsrc.m_allowmultiselect
        m_enabled = objfieldsrc.m_enabled
        m_required = objfieldsrc.m_required
        m_mustdigit = objfieldsrc.m_mustdigit
        m_mustalpha = objfieldsrc.m_mustalpha
        m_mustmail = objfieldsrc.m_mustmail
        m_wraptype = objfieldsrc.m_wraptype
        m_type = objfieldsrc.m_type

        ReDim m_ListValue(objfieldsrc.m_ListValue.Count - 1)
        For i As Integer = 0 To objfieldsrc.m_ListValue.Count - 1
            m_ListValue(i) = New CValue()
            m_ListValue(i).m_associatevalue = objfieldsrc.m_ListValue(i).m_associatevalue
            m_ListValue(i).m_value = objfieldsrc.m_ListValue(i).m_value
            m_ListValue(i).m_selected = objfieldsrc.m_ListValue(i).m_selected
        Next

    End Sub

    ''' <summary>
    ''' The default size is the size already stored on the wrapper, normally set by RecalcFormField.
    ''' </summary>
    Public Overrides Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
        w = m_objectwrp.w()
        h = m_objectwrp.h()
    End Sub

    Public Overrides Function WantLink() As Integer
        Return 0
    End Function

    Public Overrides Function WantDefaultMouseEvents() As Boolean
        Return False                 ' no pass-through to driver ondropone
    End Function

    Public Overrides Function WantDefaultVisualActions() As Boolean
        Return True                 ' ask the driver for support props like diffusion, gradient
    End Function

    Public Overrides Function WantDefaultControlBarActions() As Boolean
        Return False                ' not compatible with an input
    End Function

    ''' <summary>
    ''' Allows moving only, with no edge anchoring or proportional resizing.
    ''' </summary>
    Public Overrides Sub GetAnchorFlags(ByRef bMove As Boolean, ByRef bForceProportional As Boolean, ByRef bLeft As Boolean, ByRef bTop As Boolean, ByRef bRight As Boolean, ByRef bBottom As Boolean)
        bMove = True
        bForceProportional = False
        bLeft = False
        bTop = False
        bRight = False
        bBottom = False
    End Sub

    Public Overrides Sub SetTabPosition(ByVal tab As System.Object)
        ' Late-bound call: the tab object must provide an InitTP that accepts the wrapper and
        ' these nine flags.
        tab.InitTP(m_objectwrp, True, True, True, False, False, True, False, False, True)
        tab.Visible = True
    End Sub


End Class
