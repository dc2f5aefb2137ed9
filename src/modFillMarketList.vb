''' <summary>
''' Refills a list view with one row per project market, shown as its title with the editor in
''' parentheses, keeping the market's IDCode in each row's Tag.
''' </summary>
Module modFillMarketList

    Sub FillList(ByRef Listview1 As ListView)

        Dim cMarket As clsMarket
        Dim itmx As ListViewItem

        Listview1.Items.Clear()
        Listview1.Columns(0).Width = Listview1.ClientSize.Width

        For Each cMarket In cProject.Markets
            itmx = Listview1.Items.Add(cMarket.Title & " (" & cMarket.Editor & ")")
            itmx.Tag = cMarket.IDCode
        Next

        If Listview1.Items.Count > 0 Then
            Listview1.FocusedItem = Listview1.Items(0)
        End If

    End Sub

End Module
