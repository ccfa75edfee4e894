' Saves the form's input state to client.config in the startup folder and restores it from there.
' Save and Load both walk the control tree recursively from the form. They write or read one
' element per combo box, editable text box and radio button under a single Config root, keyed by
' the control's Name. Both methods catch any exception and log it instead of raising it. Because
' lookups go by Name, controls that share a Name resolve to the first matching element on load.
Imports System.Xml.Linq
Imports Sunny.UI

Public Class ClientConfig
    Public Shared Sub Save(f As Form)
        Try
            Dim doc As New XDocument()
            Dim cfg As New XElement("Config")
            doc.Add(cfg)
            SaveControl(f, cfg)
            doc.Save(Application.StartupPath & "\client.config")
        Catch ex As Exception
            Common.Log.Error(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' For a DropDown-style combo, the element text is its items joined by commas, with the typed
    ''' text appended if it is not already an item. For example, items A,B with typed text C are
    ''' saved as "A,B,C".
    ''' </summary>
    Private Shared Sub SaveControl(f As Control, cfg As XElement)
        If TypeOf f Is UIComboBox Then
            Dim el As New XElement(f.Name)
            cfg.Add(el)
            Dim cb = DirectCast(f, UIComboBox)
            ' Written for every combo style; it is -1 when nothing is selected, and Load skips
            ' that value.
            el.SetAttributeValue("selectedindex", cb.SelectedIndex)
            If cb.DropDownStyle = UIDropDownStyle.DropDown Then
                Dim temp As New List(Of String)()
                For Each it In cb.Items
                    temp.Add(it)
                Next
                If Not temp.Contains(cb.Text) Then
                    temp.Add(cb.Text)
                End If
                el.Value = String.Join(",", temp)
            End If
        ElseIf TypeOf f Is UITextBox Then
            Dim tb = DirectCast(f, UITextBox)
            If Not tb.ReadOnly Then
                Dim el As New XElement(f.Name)
                cfg.Add(el)
                el.Value = f.Text
            End If

        ElseIf TypeOf f Is UIRadioButton Then
            Dim el As New XElement(f.Name)
            cfg.Add(el)
            ' The Boolean is stored as "True" or "False", which Boolean.TryParse in LoadControl
            ' accepts.
            el.Value = CType(f, UIRadioButton).Checked
        End If
        ' Recursion goes into the children of every control, matched or not, so nested panels and
        ' group boxes are covered.
        If f.Controls.Count > 0 Then
            For Each dr In f.Controls
                SaveControl(dr, cfg)
            Next
        End If
    End Sub

    Public Shared Sub Load(f As Form)
        Try
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "\client.config") Then
                Dim doc = XDocument.Load(Application.StartupPath & "\client.config")
                ' Expects the first node to be the Config root element written by Save.
                Dim cfg = CType(doc.FirstNode, XElement)
                LoadControl(f, cfg)
            End If
        Catch ex As Exception
            Common.Log.Error(ex.ToString)
        End Try
    End Sub
    Private Shared Sub LoadControl(f As Control, cfg As XElement)
        If TypeOf f Is UIComboBox Then
            Dim el As XElement = cfg.Element(f.Name)
            If el IsNot Nothing Then
                Dim cb = DirectCast(f, UIComboBox)
                ' Saved items are merged into the existing list without duplicates before the
                ' index is restored. With saved "A,B,C" and index 1, an empty combo ends up with
                ' items A,B,C and B selected.
                If Not String.IsNullOrEmpty(el.Value.Trim()) Then
                    Dim arr = el.Value.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                    For Each it In arr
                        If Not cb.Items.Contains(it) Then cb.Items.Add(it)
                    Next
                End If
                Dim att = el.Attribute("selectedindex")
                ' The index is applied only when it falls within 0 to Count-1 of the merged list.
                If att IsNot Nothing AndAlso Val(att.Value) > -1 AndAlso Val(att.Value) < cb.Items.Count Then
                    cb.SelectedIndex = Val(att.Value)
                End If
            End If
        ElseIf TypeOf f Is UITextBox Then
            Dim tb = DirectCast(f, UITextBox)
            ' Read-only text boxes are skipped here, just as SaveControl skips them.
            If Not tb.ReadOnly Then
                Dim el As XElement = cfg.Element(f.Name)
                If el IsNot Nothing Then
                    f.Text = el.Value
                End If
            End If
        ElseIf TypeOf f Is UIRadioButton Then
            Dim el As XElement = cfg.Element(f.Name)
            If el IsNot Nothing Then
                Dim _checked As Boolean
                ' A value that does not parse leaves Checked unchanged.
                If Boolean.TryParse(el.Value, _checked) Then
                    CType(f, UIRadioButton).Checked = _checked
                End If
            End If
        End If
        If f.Controls.Count > 0 Then
            For Each dr In f.Controls
                LoadControl(dr, cfg)
            Next
        End If
    End Sub
End Class
