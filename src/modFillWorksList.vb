''' <summary>
''' Refills a list view with one row per project work, showing its title and keeping its IDCode in
''' the Tag, then focuses the first row.
''' </summary>
Module modFillWorksList

    Sub FillList(ByRef Listview1 As ListView)

        Dim cWork As clsWork
        Dim itmx As ListViewItem

        Listview1.Items.Clear()
        Listview1.Columns(0).Width = Listview1.ClientSize.Width

        For Each cWork In cProject.Works
            itmx = Listview1.Items.Add(cWork.Title)
            itmx.Tag = cWork.IDCode
        Next

        If Listview1.Items.Count > 0 Then
            Listview1.FocusedItem = Listview1.Items(0)
        End If

    End Sub

End Module
