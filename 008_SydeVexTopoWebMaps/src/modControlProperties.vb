' Saves the state of a form and its nested controls as an XML string, applies such a string back,
' gives combo boxes an input history and adds menus that show or hide toolbars. GetControlValues
' walks the control tree and picks a per-type GetControlValue overload for each control. Child
' elements are nested under a "Controls" element and named by GetControlName. SetControlValues
' walks the same XML and finds each child through GetChildByName, so those two must stay in step.
' Restoring list boxes, checked list boxes and plain combo boxes only parks the value in Tag, and
' CopyControlValuesFromTag must be called afterwards, once their items exist, to apply it.
Imports System.Xml
Imports System.Windows.Forms
Imports System.IO

Module modControlProperties

    ''' <summary>
    ''' Tag value marking a combo box whose dropdown keeps a history of entered text; saving,
    ''' restoring and CopyControlValuesFromTag all compare Tag with it, so a history box cannot also
    ''' hold a parked value in Tag.
    ''' </summary>
    Const TextBoxWithHistoryTag As String = "TextBoxWithHistory"

    ''' <summary>
    ''' Moves item to the front of a null-char separated list, dropping its earlier copy, and
    ''' returns the new list; an empty item returns items unchanged. Example: for items a, b, c and
    ''' item b, wrapping puts separators at both ends, the replace removes the inner b entry,
    ''' prefixing puts b first, and trimming the outer separators returns b, a, c.
    ''' </summary>
    Private Function ComboBoxItemsAddItem(ByVal items As String, ByVal item As String) As String

        If item <> "" Then

            If items <> "" Then

                'ensure no item contains the separator
                items = vbNullChar & items & vbNullChar
                item = vbNullChar & item & vbNullChar

                items = items.Replace(item, vbNullChar) 'remove item

                'now we move item to the start of items
                items = item & items.Substring(1)

                'strip off leading and trailing separators
                items = items.Substring(1, items.Length - 2)

            Else
                items = item
            End If
        End If

        Return items

    End Function

    ''' <summary>
    ''' Builds the history string from at most the first ten dropdown entries, then moves the
    ''' current text to the front, so the result holds eleven entries when the text is new.
    ''' </summary>
    Private Function ComboBoxGetItems(ByVal c As ComboBox) As String
        'copy the history into a string first
        Dim items As String = ""
        For i As Integer = 0 To c.Items.Count - 1
            If i >= 10 Then Exit For
            Dim item As String = c.Items(i).ToString
            items &= vbNullChar & item
        Next
        'strip leading seperator
        If items <> "" Then items = items.Substring(1)
        Return ComboBoxItemsAddItem(items, c.Text)
    End Function

    ''' <summary>
    ''' Replaces the dropdown entries with the pieces of s split on the null char; an empty s leaves
    ''' the existing entries untouched.
    ''' </summary>
    Private Sub ComboBoxSetItems(ByVal c As ComboBox, ByVal s As String)
        ''copy the history from the string
        If s = "" Then Exit Sub
        Dim ss As String() = s.Split(vbNullChar)
        c.Items.Clear()
        'now reconstruct the items
        For Each s In ss
            c.Items.Add(s)
        Next
    End Sub

    ''' <summary>
    ''' On leaving a history box, its text is pushed to the top of its dropdown and entries past the
    ''' first ten are dropped.
    ''' </summary>
    Private Sub ComboBoxOnLostFocus(sender As Object, e As EventArgs)
        Dim c As ComboBox = sender
        If CStr(c.Tag) = TextBoxWithHistoryTag Then ComboBoxSetItems(c, ComboBoxGetItems(c))
    End Sub

    ''' <summary>
    ''' Marks each combo box as a history box by overwriting its Tag, and hooks LostFocus so the
    ''' history is updated as the user leaves it.
    ''' </summary>
    Public Sub ComboboxSetTextBoxWithHistory(ByVal ParamArray l() As ComboBox)
        For Each c In l
            c.Tag = TextBoxWithHistoryTag
            AddHandler c.LostFocus, AddressOf ComboBoxOnLostFocus
        Next
    End Sub


    ''' <summary>
    ''' Parses s into a new document; an XmlException from malformed input is rethrown, so the
    ''' caller of SetControlValues(Form, String) receives it.
    ''' </summary>
    Private Function XmlDocumentLoad(ByVal s As String) As XmlDocument
        Dim Xml As New XmlDocument
        Try
            Xml.LoadXml(s)
        Catch ex As XmlException
            Throw
        End Try
        Return Xml
    End Function

    ''' <summary>
    ''' Returns the XML element name for a control. Splitter panels and tool strip container panels
    ''' get synthetic names that GetChildByName maps back; any other control must have a Name,
    ''' otherwise an exception naming the control and its parent is thrown.
    ''' </summary>
    Private Function GetControlName(ByVal c As Control) As String
        'default control partener has no name
        If TypeOf c Is SplitterPanel Then
            Dim sc As SplitContainer = c.Parent
            Return IIf(c.Equals(sc.Panel1), "SC1", "SC2")
        End If

        'must use a unique name because toolstripcontainer destroys the Name property
        If TypeOf c Is ToolStripContentPanel OrElse TypeOf c Is ToolStripPanel Then
            'toolstripContentpanel has empty name and will throw error if put into xml
            Dim i As Integer = DirectCast(c.Parent, ToolStripContainer).Controls.IndexOf(c)
            ' Example: the panel at index 2 in its container's Controls is saved as C2.
            Return "C" & i
        End If
        If c.Name <> "" Then
            Return c.Name
        Else
            Dim s As String = ""
            If c.Parent IsNot Nothing Then s = " in " & c.Parent.Name
            Throw New Exception(String.Format("Control {0} has no name defined!", c.ToString & s))
        End If
    End Function

    ''' <summary>
    ''' Inverse of GetControlName for the child of c called s. For a ToolStripContainer only the
    ''' last character of s is read as the index, so it resolves names C0 to C9. Other containers
    ''' look the child up by Name, and an unknown name yields Nothing, which SetControlValues passes
    ''' over.
    ''' </summary>
    Private Function GetChildByName(ByVal c As Control, ByVal s As String) As Control
        'default control partener has no name
        If TypeOf c Is SplitContainer Then
            Dim sc As SplitContainer = c
            Return IIf(s = "SC1", sc.Panel1, sc.Panel2)
        End If

        'must use a unique name because toolstripcontainer destroys the Name property
        If TypeOf c Is ToolStripContainer Then
            Dim tsc As ToolStripContainer = c
            Dim i As Integer = CInt(s.Substring(s.Length - 1))
            Return tsc.Controls(i)
        End If

        Return c.Controls(s)

    End Function

    ''' <summary>
    ''' Creates, without appending, an element named c whose text is v; the caller attaches it. c
    ''' must be a valid XML name, and control names reach XML unchanged.
    ''' </summary>
    Private Function GetControlValue(ByVal p As XmlNode, ByVal c As String, ByVal v As String) As XmlNode
        Dim n As XmlElement = p.OwnerDocument.CreateElement(c)
        n.InnerText = v
        Return n
    End Function

    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As CheckBox) As XmlNode
        ' Stores CheckState as its integer value, which the CheckBox SetControlValue converts
        ' back.
        Return GetControlValue(l, c.Name, CInt(c.CheckState))
    End Function

    ''' <summary>
    ''' Stores the checked indices as a comma list, e.g. 0,2 when the first and third items are
    ''' checked, and an empty string when none are.
    ''' </summary>
    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As CheckedListBox) As XmlNode
        Dim items As String = ""
        For Each i As Integer In c.CheckedIndices
            items &= "," & i
        Next
        If items <> "" Then items = items.Substring(1)
        Return GetControlValue(l, c.Name, items)
    End Function

    ''' <summary>
    ''' Writes a Text child, plus, for history boxes, an Items child holding the null-char separated
    ''' history with the current text moved to its front.
    ''' </summary>
    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As ComboBox) As XmlNode
        Dim n As XmlNode = l.OwnerDocument.CreateElement(c.Name)
        n.AppendChild(GetControlValue(l, "Text", c.Text))

        If CStr(c.Tag) = TextBoxWithHistoryTag Then
            n.AppendChild(GetControlValue(l, "Items", ComboBoxGetItems(c)))
        End If

        Return n
    End Function

    ''' <summary>
    ''' Writes a Columns element with one child per column, named after the column and holding width
    ''' then display index in that order, which the restore relies on; and a Rows element with one
    ''' child per row holding the second and third cell values as visible and width.
    ''' </summary>
    Private Function GetControlValue(l As XmlNode, c As DataGridView, excluded As Boolean) As XmlNode
        Dim n As XmlNode

        'first let's do columns
        n = l.OwnerDocument.CreateElement(c.Name)
        Dim columns As XmlNode = l.OwnerDocument.CreateElement("Columns")
        n.AppendChild(columns)
        For Each col As DataGridViewColumn In c.Columns
            Dim colname As XmlNode = l.OwnerDocument.CreateElement(col.Name)
            columns.AppendChild(colname)
            Dim colwidth As XmlNode = l.OwnerDocument.CreateElement("width")
            colwidth.InnerText = col.Width
            colname.AppendChild(colwidth)
            Dim colindex As XmlNode = l.OwnerDocument.CreateElement("index")
            colindex.InnerText = col.DisplayIndex
            colname.AppendChild(colindex)
        Next

        'now on to rows!
        Dim rows As XmlNode = l.OwnerDocument.CreateElement("Rows")
        n.AppendChild(rows)
        For Each row As DataGridViewRow In c.Rows
            ' The text of the first cell becomes the element name, with spaces turned into
            ' underscores. Restoring decodes the element name, but underscores remain.
            If row.IsNewRow OrElse row.Cells(0).Value Is Nothing OrElse row.Cells(0).Value.ToString = "" Then Continue For
            Dim rowName As XmlNode = l.OwnerDocument.CreateElement(XmlConvert.EncodeLocalName(row.Cells(0).Value.ToString.Replace(" ", "_")))
            rows.AppendChild(rowName)
            Dim rowVisible As XmlNode = l.OwnerDocument.CreateElement("visible")
            rowVisible.InnerText = CStr(row.Cells(1).Value)
            rowName.AppendChild(rowVisible)
            Dim rowWidth As XmlNode = l.OwnerDocument.CreateElement("width")
            rowWidth.InnerText = CStr(row.Cells(2).Value)
            rowName.AppendChild(rowWidth)
        Next

        Return n
    End Function

    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As DateTimePicker) As XmlNode
        Return GetControlValue(l, c.Name, c.Value)
    End Function

    ''' <summary>
    ''' Writes the top-level form element, appended straight to the document, with WindowState, Size
    ''' and Location. A minimized form is saved with its restore bounds and state Normal, so
    ''' restoring does not open it minimized; a maximized form keeps Maximized and its current
    ''' bounds.
    ''' </summary>
    Private Function GetControlValue(ByVal l As XmlDocument, ByVal c As Form) As XmlNode
        Dim e As XmlNode = l.CreateElement(c.Name)
        l.AppendChild(e)

        Dim b As Rectangle = If(c.WindowState = FormWindowState.Minimized, c.RestoreBounds, c.Bounds)
        e.AppendChild(GetControlValue(e, "WindowState", CInt(If(c.WindowState = FormWindowState.Minimized, FormWindowState.Normal, c.WindowState))))

        Dim s As XmlNode = l.CreateElement("Size")
        e.AppendChild(s)
        s.AppendChild(GetControlValue(e, "Width", b.Width))
        s.AppendChild(GetControlValue(e, "Height", b.Height))

        s = l.CreateElement("Location")
        e.AppendChild(s)
        s.AppendChild(GetControlValue(e, "X", b.X))
        s.AppendChild(GetControlValue(e, "Y", b.Y))

        Return e
    End Function

    ''' <summary>
    ''' Stores the selected indices as a comma list, as for the checked list box.
    ''' </summary>
    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As ListBox) As XmlNode
        Dim items As String = ""
        For Each i As Integer In c.SelectedIndices
            items &= "," & i
        Next
        If items <> "" Then items = items.Substring(1)

        Return GetControlValue(l, c.Name, items)
    End Function

    ''' <summary>
    ''' Saves the selection range with End before Start; the restore finds both by name, so the
    ''' order does not matter.
    ''' </summary>
    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As MonthCalendar) As XmlNode
        Dim n As XmlElement = l.OwnerDocument.CreateElement(c.Name)

        n.AppendChild(GetControlValue(l, "End", c.SelectionRange.End))
        n.AppendChild(GetControlValue(l, "Start", c.SelectionRange.Start))

        Return n
    End Function

    ''' <summary>
    ''' Appends its own element to l and returns Nothing, so GetControlValues neither appends it
    ''' again nor adds its child controls. The selected object, if any, is serialized with
    ''' XmlSerializer for its runtime type and stored as text.
    ''' </summary>
    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As PropertyGrid) As XmlNode
        Dim n As XmlNode = l.OwnerDocument.CreateElement(c.Name)
        l.AppendChild(n)

        n.AppendChild(GetControlValue(n, "PropertySort", c.PropertySort.ToString))

        If c.SelectedObject IsNot Nothing Then
            Dim sw As New StringWriter
            Dim xs As New System.Xml.Serialization.XmlSerializer(c.SelectedObject.GetType)
            xs.Serialize(sw, c.SelectedObject)
            n.AppendChild(GetControlValue(l, "SelectedObject", sw.ToString))
        End If

        Return Nothing
    End Function

    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As RadioButton) As XmlNode
        ' Stores Checked as Boolean text, read back with CBool.
        Return GetControlValue(l, c.Name, c.Checked)
    End Function

    ''' <summary>
    ''' Saves the content as RTF into a memory stream and reads it back as a string; without the
    ''' position reset the reader would start at the end of the stream and get nothing.
    ''' </summary>
    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As RichTextBox) As XmlNode
        Dim ms As New MemoryStream
        c.SaveFile(ms, RichTextBoxStreamType.RichText)
        ms.Position = 0
        Dim s As String = New StreamReader(ms).ReadToEnd
        Return GetControlValue(l, c.Name, s)
    End Function

    ''' <summary>
    ''' Saves only the splitter distance; the two panels are reached as children named SC1 and SC2.
    ''' </summary>
    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As SplitContainer) As XmlNode
        Dim n As XmlElement = l.OwnerDocument.CreateElement(c.Name)
        n.AppendChild(GetControlValue(l, "SplitterDistance", c.SplitterDistance))
        Return n
    End Function

    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As TabControl) As XmlNode
        Dim n As XmlElement = l.OwnerDocument.CreateElement(c.Name)
        n.AppendChild(GetControlValue(l, "SelectedIndex", c.SelectedIndex))
        Return n
    End Function

    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As TextBox) As XmlNode
        ' A nameless text box yields no element, since CreateElement cannot take an empty name;
        ' GetControlValues then skips it.
        If c.Name = "" Then Return Nothing
        Return GetControlValue(l, c.Name, c.Text)
    End Function

    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As TrackBar) As XmlNode
        Return GetControlValue(l, c.Name, c.Value)
    End Function

    ''' <summary>
    ''' Saves the displayed text of an up-down box.
    ''' </summary>
    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As UpDownBase) As XmlNode
        Return GetControlValue(l, c.Name, c.Text)
    End Function

    Private Function GetControlValue(ByVal l As XmlNode, ByVal c As ToolStripContainer, ByVal excludes() As Control) As XmlNode
        Return l.OwnerDocument.CreateElement(GetControlName(c))
    End Function

    Private Sub AppendControlValuesChildren(ByVal m As XmlNode, ByVal c As Control, ByVal excludes() As Control)
        For Each i As Control In c.Controls
            Dim n As XmlNode = GetControlValues(m, i, excludes)
            If n IsNot Nothing Then m.AppendChild(n)
        Next
    End Sub

    ''' <summary>
    ''' Builds the element for c and, recursively, for its children, or returns Nothing. An excluded
    ''' control, and a control of no listed type without children, yield Nothing, so none of their
    ''' descendants are saved either. Checked list boxes are tested before list boxes because
    ''' CheckedListBox derives from ListBox.
    ''' </summary>
    Private Function GetControlValues(ByVal l As XmlNode, ByVal c As Control, ByVal excludes() As Control) As XmlNode
        Dim n As XmlNode = Nothing
        Dim excluded As Boolean = If(excludes Is Nothing, False, Array.IndexOf(excludes, c) >= 0)
        Dim appendChildren As Boolean = True

        If Not excluded Then

            If TypeOf c Is CheckBox Then
                n = GetControlValue(l, DirectCast(c, CheckBox))

            ElseIf TypeOf c Is CheckedListBox Then
                n = GetControlValue(l, DirectCast(c, CheckedListBox))

            ElseIf TypeOf c Is ComboBox Then
                n = GetControlValue(l, DirectCast(c, ComboBox))

            ElseIf TypeOf c Is DateTimePicker Then
                n = GetControlValue(l, DirectCast(c, DateTimePicker))

            ElseIf TypeOf c Is Form Then
                ' The cast to XmlDocument holds only for the top-level call, where l is the
                ' document itself.
                n = GetControlValue(DirectCast(l, XmlDocument), DirectCast(c, Form))

            ElseIf TypeOf c Is ListBox Then
                n = GetControlValue(l, DirectCast(c, ListBox))

            ElseIf TypeOf c Is MonthCalendar Then
                n = GetControlValue(l, DirectCast(c, MonthCalendar))

            ElseIf TypeOf c Is PropertyGrid Then
                n = GetControlValue(l, DirectCast(c, PropertyGrid))
                appendChildren = False 'because we store serialized xml contents in selecteditem

            ElseIf TypeOf c Is RadioButton Then
                n = GetControlValue(l, DirectCast(c, RadioButton))

            ElseIf TypeOf c Is RichTextBox Then
                n = GetControlValue(l, DirectCast(c, RichTextBox))

            ElseIf TypeOf c Is SplitContainer Then
                n = GetControlValue(l, DirectCast(c, SplitContainer))

            ElseIf TypeOf c Is TabControl Then
                n = GetControlValue(l, DirectCast(c, TabControl))

            ElseIf TypeOf c Is TextBox Then
                n = GetControlValue(l, DirectCast(c, TextBox))

            ElseIf TypeOf c Is TrackBar Then
                n = GetControlValue(l, DirectCast(c, TrackBar))

            ElseIf TypeOf c Is UpDownBase Then
                n = GetControlValue(l, DirectCast(c, UpDownBase))
                appendChildren = False 'because it has no children, but the textbox part does have a name

            'if it's any other control with children, add it to the list anyway
            'otherwise it may not include children which do need saving
            ElseIf c.Controls.Count > 0 Then
                ' A plain container such as a panel or tab page gets an empty element just to
                ' carry its children, named by GetControlName so splitter panels become SC1 and
                ' SC2. A grid with child controls may get such an element too, which the grid
                ' branch below then replaces with its columns and rows.
                n = l.OwnerDocument.CreateElement(GetControlName(c))
            End If

        End If

        ' A grid's columns and rows are saved only when the grid is not listed in excludes.
        If Not excluded AndAlso TypeOf c Is DataGridView Then n = GetControlValue(l, DirectCast(c, DataGridView), excluded)

        'we'll try here to include all child controls, for all controls
        If n IsNot Nothing AndAlso c.Controls.Count > 0 Then
            ' Children go under a Controls element, which is where SetControlValues looks for
            ' them.
            If appendChildren Then
                Dim m As XmlNode = n.OwnerDocument.CreateElement("Controls")
                n.AppendChild(m)
                For Each i As Control In c.Controls
                    ' The child's node is built with m as parent, so overloads that append to
                    ' their parent themselves, like the property grid one, land inside this
                    ' Controls element.
                    Dim cn As XmlNode = GetControlValues(m, i, excludes)
                    If cn IsNot Nothing Then m.AppendChild(cn)
                Next
            End If
        End If

        Return n
    End Function

    ''' <summary>
    ''' Serializes form f and its controls, except those listed in excludes (Nothing excludes none),
    ''' and returns the XML text that SetControlValues(Form, String) reads.
    ''' </summary>
    Public Function GetControlValues(ByVal f As Form, ByVal excludes() As Control) As String
        Dim l As New XmlDocument
        l.AppendChild(GetControlValues(l, f, excludes))
        Return l.OuterXml
    End Function

    Private Sub SetControlValue(ByVal c As CheckBox, ByVal m As XmlNode)
        ' Converts the stored integer back to a CheckState.
        c.CheckState = CInt(m.InnerText)
    End Sub

    Private Sub SetControlValue(ByVal c As CheckedListBox, ByVal m As XmlNode)
        ' Only parks the comma list of checked indices in Tag; CopyControlValuesFromTag applies it
        ' once the items exist.
        c.Tag = m.InnerText
    End Sub

    ''' <summary>
    ''' For history boxes, merges the saved history with the entries already in the dropdown and the
    ''' current text, then restores the saved text; other combo boxes get the saved text parked in
    ''' Tag for CopyControlValuesFromTag.
    ''' </summary>
    Private Sub SetControlValue(ByVal c As ComboBox, ByVal m As XmlNode)
        Dim n As XmlNode
        If CStr(c.Tag) = TextBoxWithHistoryTag Then
            'first set the items..
            n = m.SelectSingleNode("Items")
            Dim items As String = ""
            If n IsNot Nothing Then
                items = n.InnerText
            End If

            'and add the history from the combobox itself
            For i As Integer = c.Items.Count - 1 To 0 Step -1
                items = ComboBoxItemsAddItem(items, c.Items(i))
            Next

            'add the current text
            If c.Text <> "" Then items = ComboBoxItemsAddItem(items, c.Text)

            'save the history in the string list
            ComboBoxSetItems(c, items)

            'then set the text
            n = m.SelectSingleNode("Text")
            c.Text = n.InnerText

        Else
            n = m.SelectSingleNode("Text")
            c.Tag = n.InnerText

        End If
    End Sub

    ''' <summary>
    ''' Columns are matched by name and saved columns the grid lacks are skipped; width and display
    ''' index are read by position as the first and second child.
    ''' </summary>
    Private Sub SetControlValue(ByVal c As DataGridView, ByVal m As XmlNode)
        Dim n As XmlNode = m.SelectSingleNode("Columns")
        If n IsNot Nothing Then
            'we'll only process columns that exist
            For Each col As XmlNode In n.ChildNodes
                Dim p As DataGridViewColumn = c.Columns(col.Name)
                If p IsNot Nothing Then
                    Dim width As XmlNode = col.ChildNodes(0)
                    p.Width = CInt(width.InnerText)
                    Dim idx As XmlNode = col.ChildNodes(1)
                    p.DisplayIndex = CInt(idx.InnerText)
                End If
            Next
        End If
        n = m.SelectSingleNode("Rows")
        If n IsNot Nothing Then
            c.Rows.Clear() 'be sure we don't add rows to existing rows
            For Each row As XmlNode In n.ChildNodes
                Dim show As XmlNode = row.ChildNodes(0)
                Dim width As XmlNode = row.ChildNodes(1)
                Dim index As XmlNode = row.ChildNodes(2)
                ' Each saved row becomes a new row: the decoded element name fills the first cell,
                ' and the first and second child texts fill the second and third cells.
                Dim p As DataGridViewRow = c.Rows(c.Rows.Add)
                p.Cells(0).Value = XmlConvert.DecodeName(row.Name)
                p.Cells(1).Value = show.InnerText
                p.Cells(2).Value = width.InnerText
            Next
        End If
    End Sub

    Private Sub SetControlValue(ByVal c As DateTimePicker, ByVal m As XmlNode)
        ' The text was written by converting Value to a string, and CDate converts it back with
        ' the current culture's rules.
        c.Value = CDate(m.InnerText)
    End Sub

    ''' <summary>
    ''' Applies window state, then size, then location; a missing node or child leaves that part of
    ''' the current value unchanged.
    ''' </summary>
    Private Sub SetControlValue(ByVal c As Form, ByVal m As XmlNode)
        With c
            Dim n As XmlNode = m.SelectSingleNode("WindowState")
            If n IsNot Nothing Then
                .WindowState = CInt(n.InnerText)
            End If

            n = m.SelectSingleNode("Size")
            If n IsNot Nothing Then
                Dim s As Size = .Size
                Dim o As XmlNode = n.SelectSingleNode("Width")
                If o IsNot Nothing Then s.Width = CInt(o.InnerText)
                o = n.SelectSingleNode("Height")
                If o IsNot Nothing Then s.Height = CInt(o.InnerText)
                .Size = s
            End If

            n = m.SelectSingleNode("Location")
            If n IsNot Nothing Then
                Dim p As Point = .Location
                Dim o As XmlNode = n.SelectSingleNode("X")
                If o IsNot Nothing Then p.X = CInt(o.InnerText)
                o = n.SelectSingleNode("Y")
                If o IsNot Nothing Then p.Y = CInt(o.InnerText)
                .Location = p
            End If

        End With
    End Sub

    Private Sub SetControlValue(ByVal c As ListBox, ByVal m As XmlNode)
        ' Parks the comma list of selected indices in Tag, as for the checked list box.
        c.Tag = m.InnerText
    End Sub

    Private Sub SetControlValue(ByVal c As MonthCalendar, ByVal m As XmlNode)
        ' Starts from a new SelectionRange; a missing Start or End node leaves that end at its
        ' default.
        Dim n As New SelectionRange

        Dim o As XmlNode = m.SelectSingleNode("Start")
        If o IsNot Nothing Then n.Start = o.InnerText

        o = m.SelectSingleNode("End")
        If o IsNot Nothing Then n.End = o.InnerText

        c.SelectionRange = n
    End Sub

    ''' <summary>
    ''' Parses PropertySort from its enum name. The serializer is built for the type of the object
    ''' currently selected, so one must already be assigned before restoring; it is then replaced by
    ''' the deserialized instance.
    ''' </summary>
    Private Sub SetControlValue(ByVal c As PropertyGrid, ByVal m As XmlNode)
        'first set the property sort
        Dim n As XmlNode = m.SelectSingleNode("PropertySort")
        c.PropertySort = CInt([Enum].Parse(GetType(PropertySort), n.InnerText))

        'now deserialize the selected object item
        n = m.SelectSingleNode("SelectedObject")
        If n IsNot Nothing Then
            Dim sr As New StringReader(n.InnerText)
            Dim xs As New System.Xml.Serialization.XmlSerializer(c.SelectedObject.GetType)
            c.SelectedObject = xs.Deserialize(sr)
        End If
    End Sub

    Private Sub SetControlValue(ByVal c As RadioButton, ByVal m As XmlNode)
        c.Checked = CBool(m.InnerText)
    End Sub

    ''' <summary>
    ''' Writes the stored RTF text into a memory stream and loads it as RTF; Flush moves the
    ''' writer's buffered characters into the stream, and the rewind makes LoadFile read from the
    ''' start.
    ''' </summary>
    Private Sub SetControlValue(ByVal c As RichTextBox, ByVal m As XmlNode)
        Dim ms As New MemoryStream
        Dim sw As New StreamWriter(ms)
        sw.Write(m.InnerText)
        sw.Flush()
        ms.Position = 0
        c.LoadFile(ms, RichTextBoxStreamType.RichText)
    End Sub

    Private Sub SetControlValue(ByVal c As SplitContainer, ByVal m As XmlNode)
        Dim n As XmlNode = m.SelectSingleNode("SplitterDistance")
        ' A missing node keeps the current splitter distance.
        If n IsNot Nothing Then c.SplitterDistance = CInt(n.InnerText)
    End Sub

    Private Sub SetControlValue(ByVal c As TabControl, ByVal m As XmlNode)
        Dim n As XmlNode = m.SelectSingleNode("SelectedIndex")
        If n IsNot Nothing Then c.SelectedIndex = CInt(n.InnerText)
    End Sub

    Private Sub SetControlValue(ByVal c As TextBox, ByVal m As XmlNode)
        c.Text = m.InnerText
    End Sub

    Private Sub SetControlValue(ByVal c As TrackBar, ByVal m As XmlNode)
        ' TrackBar.Value rejects values outside Minimum to Maximum with an exception, which
        ' SetControlValues catches.
        c.Value = CInt(m.InnerText)
    End Sub

    Private Sub SetControlValue(ByVal c As UpDownBase, ByVal m As XmlNode)
        c.Text = m.InnerText
    End Sub


    'SetControlValues takes a Control as parameter and applies the node values to it,
    'looping through and setting the control values of subcontrols if appropriate
    'The node m should be the node associated with the control
    Private Sub SetControlValues(ByVal c As Control, ByVal m As XmlNode)
        ' Any failure while restoring c or its subtree is caught at the end of this call and
        ' ignored. Each recursive call has its own Try, so a failing child stops only its own
        ' subtree and its siblings are still restored.
        Try
            If c IsNot Nothing Then

                'get the data for me if I have any
                Dim s As String = m.InnerText

                ' Checked list boxes come before list boxes here too; controls of unlisted types
                ' only pass their children on.
                If TypeOf c Is CheckBox Then
                    SetControlValue(DirectCast(c, CheckBox), m)

                ElseIf TypeOf c Is CheckedListBox Then
                    SetControlValue(DirectCast(c, CheckedListBox), m)

                ElseIf TypeOf c Is ComboBox Then
                    SetControlValue(DirectCast(c, ComboBox), m)

                ElseIf TypeOf c Is DataGridView Then
                    SetControlValue(DirectCast(c, DataGridView), m)

                ElseIf TypeOf c Is DateTimePicker Then
                    SetControlValue(DirectCast(c, DateTimePicker), m)

                ElseIf TypeOf c Is Form Then
                    SetControlValue(DirectCast(c, Form), m)

                ElseIf TypeOf c Is ListBox Then
                    SetControlValue(DirectCast(c, ListBox), m)

                ElseIf TypeOf c Is MonthCalendar Then
                    SetControlValue(DirectCast(c, MonthCalendar), m)

                ElseIf TypeOf c Is RadioButton Then
                    SetControlValue(DirectCast(c, RadioButton), m)

                ElseIf TypeOf c Is RichTextBox Then
                    SetControlValue(DirectCast(c, RichTextBox), m)

                ElseIf TypeOf c Is PropertyGrid Then
                    SetControlValue(DirectCast(c, PropertyGrid), m)

                ElseIf TypeOf c Is SplitContainer Then
                    SetControlValue(DirectCast(c, SplitContainer), m)

                ElseIf TypeOf c Is TabControl Then
                    SetControlValue(DirectCast(c, TabControl), m)

                ElseIf TypeOf c Is TextBox Then
                    SetControlValue(DirectCast(c, TextBox), m)

                ElseIf TypeOf c Is TrackBar Then
                    SetControlValue(DirectCast(c, TrackBar), m)

                ElseIf TypeOf c Is UpDownBase Then
                    SetControlValue(DirectCast(c, UpDownBase), m)
                End If

                'get my children
                m = m.SelectSingleNode("Controls")
                ' Child elements are paired with child controls by element name; non-element nodes
                ' such as whitespace are skipped, and in an ordinary container an element with no
                ' matching control is passed over because GetChildByName returns Nothing.
                If m IsNot Nothing Then
                    For Each n As XmlNode In m.ChildNodes
                        If n.NodeType = XmlNodeType.Element Then
                            SetControlValues(GetChildByName(c, n.Name), n)
                        End If
                    Next
                End If

            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restores form f from XML made by GetControlValues(Form, Control()); the root element is
    ''' applied to f whatever its name, and malformed XML throws before anything changes. Values
    ''' parked in Tag still need CopyControlValuesFromTag.
    ''' </summary>
    Public Sub SetControlValues(ByVal f As Form, ByVal s As String)
        Dim l As XmlDocument = XmlDocumentLoad(s)

        If l.DocumentElement IsNot Nothing Then
            SetControlValues(f, l.DocumentElement)
        End If

    End Sub

    'copy the values from the TAG property FOR UPDOWNBOX AND CHECKEDLISTBOX
    Public Sub CopyControlValuesFromTag(ByVal c As Control)
        ' Applies values that SetControlValues parked in Tag, recursing only into controls that
        ' are not list or combo boxes. Example: Tag 0,2 on a four-item checked list box checks
        ' items 0 and 2 and unchecks 1 and 3; an empty or missing Tag unchecks every item, or
        ' clears a list box selection.
        If c Is Nothing Then Exit Sub
        If TypeOf c Is CheckedListBox Then
            Dim clb As CheckedListBox = c
            Dim s As String = CStr(clb.Tag)
            If s <> "" Then
                Dim ss As String() = s.Split(","c)
                For i As Integer = 0 To clb.Items.Count - 1
                    clb.SetItemChecked(i, Array.IndexOf(ss, CStr(i)) >= 0)
                Next
            Else
                For i As Integer = 0 To clb.Items.Count - 1
                    clb.SetItemChecked(i, False)
                Next
            End If
        ElseIf TypeOf c Is ComboBox Then
            Dim cmb As ComboBox = c
            ' History boxes are skipped because their Tag holds the marker rather than a saved
            ' text.
            If CStr(cmb.Tag) <> TextBoxWithHistoryTag Then cmb.Text = CStr(cmb.Tag)
        ElseIf TypeOf c Is ListBox Then
            Dim lb As ListBox = c
            Dim s As String = CStr(lb.Tag)
            If s <> "" Then
                Dim ss As String() = s.Split(","c)
                For i As Integer = 0 To lb.Items.Count - 1
                    lb.SetSelected(i, Array.IndexOf(ss, CStr(i)) >= 0)
                Next
            Else
                lb.ClearSelected()
            End If
        Else
            If c.Controls.Count > 0 Then
                For Each i As Control In c.Controls
                    CopyControlValuesFromTag(i)
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' The menu item's Tag holds the tool strip it controls, so checking or unchecking the item
    ''' shows or hides that strip.
    ''' </summary>
    Private Sub ToolStripMenuItemCheckedChangedHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mnu As ToolStripMenuItem = sender
        Dim ts As ToolStrip = mnu.Tag
        ts.Visible = mnu.Checked
    End Sub

    ''' <summary>
    ''' Adds one checkable item per tool strip in panel t, captioned with the strip's Text and
    ''' checked when the strip is visible. Strips whose own context menu is m get no item, so the
    ''' strip that owns the menu is not listed in it. Each control in t must be a ToolStrip, or the
    ''' loop's cast fails.
    ''' </summary>
    Private Sub ContextMenuStripAddToolStripMenus(ByVal m As ContextMenuStrip, ByVal t As ToolStripPanel)
        For Each ts As ToolStrip In t.Controls
            'check its not already in the context menu
            Dim add As Boolean = True
            If ts.ContextMenuStrip IsNot Nothing AndAlso ts.ContextMenuStrip.Equals(m) Then
                add = False
            End If
            If add Then
                Dim mnuTS As New ToolStripMenuItem(ts.Text)
                mnuTS.Checked = ts.Visible
                mnuTS.CheckOnClick = True
                mnuTS.Tag = ts
                AddHandler mnuTS.CheckedChanged, AddressOf ToolStripMenuItemCheckedChangedHandler
                m.Items.Add(mnuTS)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gives the context menu of ts an entry for each tool strip in every ToolStripPanel of its
    ''' ToolStripContainer. ts must sit in one of those panels so that its grandparent is the
    ''' container, and must already have a ContextMenuStrip.
    ''' </summary>
    Public Sub ToolStripAddContextMenus(ByVal ts As ToolStrip)
        Dim tscp As ToolStripContainer = ts.Parent.Parent
        For Each p As Control In tscp.Controls
            If TypeOf p Is ToolStripPanel Then
                'we want to add stuff in the panel to the context menu of the specified control
                ContextMenuStripAddToolStripMenus(ts.ContextMenuStrip, p)
            End If
        Next
    End Sub

End Module
