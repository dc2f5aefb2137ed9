' Refills a list view with one row per submission, built from the work and market looked up by
' their IDs, and keeps the submission's IDCode in each row's Tag.
Imports SJVars.clsShared
Module modFillSubsList

    Sub FillList(ByRef Listview1 As ListView)

        Dim cSub As clsSub
        Dim cMarket As clsMarket
        Dim itmx As ListViewItem
        Dim lineAdd As String
        Dim Work As clsWork

        Listview1.Items.Clear()
        Listview1.Columns(0).Width = Listview1.ClientSize.Width

        'view subs
        For Each cSub In cProject.Subs
            Work = cProject.WorkByID(cSub.WorkID)
            cMarket = cProject.MarketByID(cSub.MarketID)
            lineAdd = Trim(Work.Title) & " to " & Trim(cMarket.Title) & " on " & cDateSubs.ShortFormatDate(cSub.DateSent)
            ' A Dateback whose OLE Automation value rounds to zero or less counts as not yet
            ' returned; the import stores -1 here for an empty DateBack, so those rows show "Still
            ' out".
            If CLng(cSub.Dateback.ToOADate) > 0 Then
                lineAdd = lineAdd & " (Returned " & cDateSubs.ShortFormatDate(cSub.Dateback)
                If cSub.Sale Then
                    lineAdd = lineAdd & " - Sale)"
                Else
                    lineAdd = lineAdd & ")"
                End If
            Else
                lineAdd = lineAdd & " (Still out)"
            End If
            itmx = Listview1.Items.Add(lineAdd)
            itmx.Tag = cSub.IDCode
        Next

        If Listview1.Items.Count > 0 Then
            Listview1.FocusedItem = Listview1.Items(0)
        End If

    End Sub

End Module
