' Turns exported XML groups into tag_CONTROLLO_BLUE controls held in Items, and writes those
' controls back out as text. ImportFromXml records the source path in current_file only after the
' XML loads. The parameterless Save builds a sibling "_1.blnk" path from that field, so it only
' works after a successful import. Import appends to Items without clearing them. The
' caller-supplied delegate supplies each combo item's description, and an empty answer aborts the
' import with an exception that ImportFromXml does not catch.
Imports System.IO
Imports System.Xml

Public Class tag_CONTROLLO_BLUE_List
    Public Items As List(Of tag_CONTROLLO_BLUE)
    Private current_file As String
    Public Delegate Function import_converter_texts(c As tag_CONTROLLO_BLUE, mode As String) As String
    Public Sub New()
        Me.Items = New List(Of tag_CONTROLLO_BLUE)
        Me.current_file = ""
    End Sub

    ''' <summary>
    ''' Builds the default save path. For example, "C:\data\panel.v2.xml" gives
    ''' "C:\data\panel_1.blnk", because the extension is stripped twice: first to "panel.v2", then
    ''' to "panel". A blank or whitespace-only current_file yields no name, which makes Save() fail.
    ''' </summary>
    Private Function ____PRIVATE_GET_LAST_NAME() As String
        Dim NewFileName As String = ""
        Select Case current_file.Trim
            Case ""
                NewFileName = ""
            Case Else
                ' estraggo solo il nome e senza estensione
                Dim path_nome_semplice As String = Path.GetFileNameWithoutExtension(current_file)
                Dim path_nome_plus1 As String
                path_nome_plus1 = Path.Combine(Path.GetDirectoryName(current_file), Path.GetFileNameWithoutExtension(path_nome_semplice) & "_1.blnk")
                path_nome_semplice = path_nome_plus1
                NewFileName = path_nome_semplice
        End Select
        Return NewFileName
    End Function
    ' ricava il gruppo con l'id specificato
    Public Function SearchIdGui(id_gui As Integer) As tag_CONTROLLO_BLUE
        For Each c As tag_CONTROLLO_BLUE In Items
            If c.IdGui = id_gui Then
                Return c
            End If
        Next
        Return Nothing
    End Function
    Public Function Save() As Boolean
        ' With no successful import, there is no name and Save returns False instead of writing
        ' anywhere.
        Dim nome As String = ____PRIVATE_GET_LAST_NAME()
        Select Case nome
            Case ""
                Return False
            Case Else
                Return Save(nome)
        End Select
    End Function
    ''' <summary>
    ''' Opens the file in overwrite mode rather than append mode. Returns False if the list is empty
    ''' or the file cannot be opened, and returns True only after every control's text has been
    ''' written and the writer closed.
    ''' </summary>
    Public Function Save(nome_file As String) As Boolean
        Dim sw As StreamWriter
        If Items.Count = 0 Then Return False
        Try
            sw = New StreamWriter(nome_file, False)
        Catch ex As Exception
            Return False
        End Try
        Try
            ' The header is taken only from the first control. An empty list returns False before
            ' the file is opened, so an existing file is left untouched.
            sw.Write(Items(0).header)
            For i = 0 To Me.Items.Count - 1
                sw.Write(Items(i).[string])
            Next
            sw.Close()
            Return True
        Catch ex As Exception
        End Try
        ' Reached only when a write or the first Close threw. This second Close releases the file
        ' handle, and its own errors are ignored.
        Try
            sw.Close()
        Catch ex As Exception
        End Try
        Return False
    End Function
    Public Function Count() As Integer
        Return Items.Count
    End Function
    Public Sub Clear()
        Items.Clear()
    End Sub
    Public Function ImportFromXml(nome_file As String, import_func As import_converter_texts) As Boolean
        Dim doc As New XmlDocument()
        ' Disabling the resolver keeps Load from fetching external DTDs or entities named in the
        ' file.
        doc.XmlResolver = Nothing
        Try
            doc.Load(nome_file)
            ' The path is remembered only after a successful load, so a failed import leaves the
            ' previous default save target in place.
            current_file = nome_file
        Catch ex As Exception
            MsgBox("La procedura di importazione è fallita." & ex.Message, MsgBoxStyle.Exclamation, "Importa")
            Return False
        End Try

        ' GetElementsByTagName matches at any depth, and each matching element produces exactly
        ' one new control.
        For Each [group] As XmlNode In doc.GetElementsByTagName("blue_hmi_blnk")
            Dim c As New tag_CONTROLLO_BLUE
            ' Per-group accumulators that decide the value of "text_global_data" once all children
            ' have been read.
            Dim tmp_id_item_modificando As String = ""
            Dim tmp_text As [String] = ""
            For Each item As XmlNode In [group].ChildNodes
                Select Case item.Name
                    Case "items"
                        For Each sottoitem As XmlNode In item.ChildNodes
                            Select Case sottoitem.Name
                                Case "visible", "visible_var_name"
                                    For Each var As XmlNode In sottoitem.ChildNodes
                                        Select Case var.Name
                                            Case "pars"
                                                ' The Boolean is True for a "visible" node and False
                                                ' for a "visible_var_name" node. Children other than
                                                ' "pars" and "vars" are ignored.
                                                c.myBlueCheckItems.VisiblePars(sottoitem.Name = "visible", var.InnerText)
                                            Case "vars"
                                                c.myBlueCheckItems.VisibleVars(sottoitem.Name = "visible", var.InnerText)
                                        End Select
                                    Next
                                Case "myComboItems"
                                    ' Each "descrizione" resets the current item id. A following
                                    ' "pars" block applies to that id, so a "pars" block that
                                    ' comes before any "descrizione" targets id 0.
                                    Dim id_to_make As Integer = 0
                                    For Each dettaglio As XmlNode In sottoitem.ChildNodes
                                        Select Case dettaglio.Name
                                            Case "cameitem-options"
                                                For Each var As XmlNode In dettaglio.ChildNodes
                                                    c.add("combo-came-" & var.Name, var.InnerText)
                                                Next
                                            Case "descrizione"
                                                ' Val reads leading digits only: "12abc" gives 12
                                                ' and "abc" gives 0.
                                                id_to_make = Val(dettaglio.InnerText.Trim)
                                                ' The delegate receives the partly built control and
                                                ' "myComboItems" as the mode, and is called once per
                                                ' "descrizione" node.
                                                Dim desc As String = import_func.Invoke(c, sottoitem.Name)
                                                If desc = "" Then Throw New Exception("Formato non riconosciuto.")
                                                c.myBlueComboItemList.Add(New BlueComboItem(id_to_make, desc))
                                            Case "pars"
                                                For Each var As XmlNode In dettaglio.ChildNodes
                                                    Select Case var.Name
                                                        Case "pars"
                                                            c.SetComboItemPars(id_to_make, var.InnerText)
                                                        Case "vars"
                                                            c.SetComboItemVars(id_to_make, var.InnerText)
                                                    End Select
                                                Next
                                        End Select
                                    Next
                                ' Unlike "myComboItems", this branch calls the delegate once,
                                ' after every child has been read, so the delegate sees all added
                                ' options. The item gets the last "cameitem-id" value, or 0 when
                                ' there is none.
                                Case "combo"
                                    Dim id_to_make As Integer = 0
                                    For Each dettaglio As XmlNode In sottoitem.ChildNodes
                                        Select Case dettaglio.Name
                                            Case "cameitem-options"
                                                For Each var As XmlNode In dettaglio.ChildNodes
                                                    c.add("combo-came-" & var.Name, var.InnerText)
                                                Next
                                            Case "cameitem-id"
                                                id_to_make = Val(dettaglio.InnerText.Trim)
                                        End Select
                                    Next
                                    ' An empty description throws. The exception escapes
                                    ' ImportFromXml, so the group is never added to Items, but
                                    ' groups added earlier stay in Items.
                                    Dim desc As String = import_func.Invoke(c, sottoitem.Name)
                                    If desc = "" Then Throw New Exception("Formato non riconosciuto.")
                                    c.myBlueComboItemList.Add(New BlueComboItem(id_to_make, desc))
                                Case ""
                                    Dim id_to_make As Integer = 0
                                    For Each dettaglio As XmlNode In sottoitem.ChildNodes
                                        Select Case dettaglio.Name
                                            Case "cameitem-options"
                                                For Each var As XmlNode In dettaglio.ChildNodes
                                                    c.add("" & var.Name, var.InnerText)
                                                Next
                                            Case "cameitem-id"
                                                id_to_make = Val(dettaglio.InnerText.Trim)
                                        End Select
                                    Next
                                    Dim desc As String = import_func.Invoke(c, sottoitem.Name)
                                    If desc = "" Then Throw New Exception("Formato non riconosciuto.")
                                    c.myBlueComboItemList.Add(New BlueComboItem(id_to_make, desc))
                                Case "info"
                                    ' Every "info" node is trimmed and joined with CRLF. For
                                    ' example, two nodes "A" and "B" give "A" & vbCrLf & "B" &
                                    ' vbCrLf.
                                    tmp_text = tmp_text & sottoitem.InnerText.Trim & vbCrLf
                                Case "link", "line"
                                    For Each var As XmlNode In sottoitem.ChildNodes
                                        Select Case var.Name
                                            Case "id", "vars"
                                                ' Only "id" and "vars" children are kept, under keys
                                                ' such as "item-link-id" or "item-line-vars".
                                                c.add("item-" & sottoitem.Name & "-" & var.Name, var.InnerText.Trim)
                                        End Select
                                    Next
                                Case Else
                                    ' Any other child of "items" is stored flat under an "item-"
                                    ' prefix. For example, a color node becomes "item-color" with
                                    ' its full inner text.
                                    c.add("item-" & sottoitem.Name, sottoitem.InnerText)
                            End Select
                        Next
                    Case ""
                        For Each sottoitem As XmlNode In item.ChildNodes
                            c.add("" & sottoitem.Name, sottoitem.InnerText)
                        Next
                    Case ""
                        For Each sottoitem As XmlNode In item.ChildNodes
                            c.add("" & sottoitem.Name, sottoitem.InnerText)
                        Next
                    Case "cameitem-options"
                        For Each sottoitem As XmlNode In item.ChildNodes
                            ' At group level, the option children are stored under their bare
                            ' element names, without the "combo-came-" prefix used inside combo
                            ' nodes.
                            c.add("" & sottoitem.Name, sottoitem.InnerText)
                        Next
                    Case ""
                        tmp_id_item_modificando = item.InnerText.Trim
                    Case Else
                        ' Any other group child is stored under its element name with its
                        ' untrimmed inner text.
                        c.add(item.Name, item.InnerText)
                End Select
            Next
            ' The key is always added. Accumulated info text takes priority, and otherwise the
            ' value falls back to tmp_id_item_modificando.
            If tmp_text.Length > 0 Then
                c.add("text_global_data", tmp_text)
            Else
                c.add("text_global_data", tmp_id_item_modificando)
            End If
            ' A control is appended only after its whole group has been parsed.
            Items.Add(c)
        Next

        ' Returns True even when the document holds no matching groups.
        Return True
    End Function
End Class
