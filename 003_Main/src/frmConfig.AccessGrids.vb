Option Explicit On

Imports System
Imports System.Drawing
Imports System.Collections
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Series_2000_Controls
Imports DAL

Partial Public Class frmConfig
    Inherits frmDialog

#Region "Declarations"


#End Region '/ Declarations


#Region "Phone Access Dialogs"


    ''' <summary>
    ''' The default row comes from CurrentRowIndex, so the list must have at least one row. The
    ''' Insert button is enabled only when one row is selected and the count is below
    ''' m_max_access.
    ''' </summary>
    Private Sub dgPhoneAccess_InsertItem()


        ' Create form to retrieve start Phone ID and end phone ID and
        ' Authorisation level.
        ' Pass the default access type.
       
        Dim dlg As New frmAccess_Edit("Insert Phone Access Item", m_d_phone_access_list(dgPhoneAccess.CurrentRowIndex))

        ' Show phone access settings form. If accepted by user, then
        ' add new phone access range.
        If dlg.ShowDialog(Me) = DialogResult.OK Then

            ' StartID and EndID are converted with Convert.ToInt32, which throws on text that
            ' is not numeric or is out of Int32 range.
            Dim ins_item As DPhoneAccessItem = dgAccess_InsertItem(m_d_phone_access_list, dlg.IDLength, Convert.ToInt32(dlg.StartID), Convert.ToInt32(dlg.EndID), dlg.AccessLevel)

            ' Update collection and display.
            m_d_phone_access_list.PopulateDList()
            ' Insert and single edit finish with Refactor, while multi-edit finishes with
            ' Optimise.
            m_d_phone_access_list.Refactor(m_d_client.ID)

            ' The DataSource is reassigned and the CurrencyManager refreshed so the grid picks
            ' up the reloaded list.
            dgPhoneAccess.DataSource = m_d_phone_access_list
            dgPhoneAccess.CurrencyManager.Refresh()

            ' If the inserted item is not null then find the insert index
            ' and select it on the dg.  Otherwise just select the last
            ' current selected index.
            If ins_item Is Nothing Then
                dgPhoneAccess.Select(dgPhoneAccess.CurrentRowIndex)
            Else
                ' Selects the row holding the ID of the item that survived insertion. The IDs
                ' are compared after the reload, so row positions from before the insert are
                ' not used.
                For x As Integer = 0 To m_d_phone_access_list.Count - 1
                    If m_d_phone_access_list(x).ID = ins_item.ID Then
                        dgPhoneAccess.Select(x)
                    End If
                Next
            End If

        End If


        ' Set focus to datagrid view.
        dgPhoneAccess.Focus()
    End Sub


    Private Sub dgPhoneAccess_EditSelectedItems()

        ' Get selection collection from datagrid.
        Dim sel As DPhoneAccessCollection = dgPhoneAccess_GetSelectedItems()

        ' If only one item is selected then show the edit form.
        If sel.Count = 1 Then

            Dim dlg As New frmAccess_Edit("Phone Access Configuration", sel(0))

            ' If the form is accepted by the user then insert the
            ' new settings into the database.
            If dlg.ShowDialog() = DialogResult.OK Then

                ' A single edit goes through the same insert path as a new range, so the
                ' edited range is laid over the list rather than updated in place.
                Dim ins_item As DPhoneAccessItem = dgAccess_InsertItem(m_d_phone_access_list, dlg.IDLength, Convert.ToInt32(dlg.StartID), Convert.ToInt32(dlg.EndID), dlg.AccessLevel)

                ' Update collection and datagrid.
                m_d_phone_access_list.PopulateDList()
                m_d_phone_access_list.Refactor(m_d_client.ID)

                dgPhoneAccess.DataSource = m_d_phone_access_list
                dgPhoneAccess.CurrencyManager.Refresh()


                If ins_item Is Nothing Then
                    dgPhoneAccess.Select(dgPhoneAccess.CurrentRowIndex)
                Else
                    ' If the inserted item is not null then find the insert index
                    ' and select it on the dg.  Otherwise just select the last
                    ' current selected index.
                    For x As Integer = 0 To m_d_phone_access_list.Count - 1
                        If m_d_phone_access_list(x).ID = ins_item.ID Then
                            dgPhoneAccess.Select(x)
                            Exit For
                        End If
                    Next
                End If
            End If

        Else


            ' Create form to retrieve start Phone ID and end phone ID and
            ' Authorisation level.
            Dim dlg As New frmAccess_MultiEdit("Phone Access Configuration", sel, m_d_phone_access_list(dgPhoneAccess.CurrentRowIndex))

            ' Show phone access settings form. If accepted by user, then
            ' add new phone access range.
            If dlg.ShowDialog() = DialogResult.OK Then

                m_d_phone_access_list.PopulateDList()
                ' The multi-edit dialog has already applied its changes. Here the list is only
                ' reloaded and optimised.
                m_d_phone_access_list.Optimise(m_d_client.ID)

                dgPhoneAccess.DataSource = m_d_phone_access_list
                dgPhoneAccess.CurrencyManager.Refresh()

                ' Select all items which have been updated.

                For x As Integer = 0 To m_d_phone_access_list.Count - 1

                    ' The inner Exit For leaves only the inner loop, so each grid row is
                    ' selected at most once and the scan goes on to the next row.
                    For Each accessitem As DAccessItemBase In sel
                        If accessitem.ID = m_d_phone_access_list(x).ID Then
                            dgPhoneAccess.Select(x)
                            Exit For
                        End If
                    Next

                Next

            End If
        End If


        ' Set focus to datagrid view.
        dgPhoneAccess.Focus()
    End Sub


    Private Sub dgPhoneAccess_DeleteSelectedItems()

        ' Get a selection collection containing a collection of currently selected access items.
        Dim sel As DPhoneAccessCollection = dgPhoneAccess_GetSelectedItems()

        Dim prompt As String

        ' Setup delete confirmation prompt.
        If sel.Count = 1 Then
            prompt = String.Format("Are you sure you want to delete the selected Phone Access Item?")
        Else
            prompt = String.Format("Are you sure you want to delete the {0} selected Phone Access Items?", sel.Count)
        End If

        If Msgbox(prompt, MsgBoxStyle.YesNo, "Confirm Phone Access Item Delete") = MsgBoxResult.Yes Then
            ' The index is saved before being reset to 0, so the cursor can return near the
            ' same place after deletion.
            Dim cur_index As Integer = dgPhoneAccess.CurrentRowIndex

            ' Set the datagrids current row index to the start to prevent any
            ' autoscroll selection manipulation.
            dgPhoneAccess.CurrentRowIndex = 0

            ' Read through the select access item deleting each one.
            For Each item As DPhoneAccessItem In sel
                ' Items are deleted through the selection collection, so the bound list is not
                ' changed while this loop runs. The list is reloaded only afterwards.
                item.Delete()
            Next

            ' Update access list data and datagrid view.
            m_d_phone_access_list.PopulateDList()
            m_d_phone_access_list.Refactor(m_d_client.ID)

            dgPhoneAccess.DataSource = m_d_phone_access_list
            dgPhoneAccess.CurrencyManager.Refresh()

            dgPhoneAccess.CurrentRowIndex = cur_index

            ' After deletion the saved index may now be past the last row, for example when
            ' the last rows were deleted. In that case no row is selected.
            If dgPhoneAccess.CurrentRowIndex < m_d_phone_access_list.Count Then
                dgPhoneAccess.Select(dgPhoneAccess.CurrentRowIndex)
            End If

        End If

        dgPhoneAccess.Focus()

    End Sub

    Private Sub btnInsertPhoneAccess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsertPhoneAccess.Click
        dgPhoneAccess_InsertItem()
    End Sub

    Private Sub btnEditPhoneAccess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditPhoneAccess.Click
        dgPhoneAccess_EditSelectedItems()
    End Sub

    Private Sub btnDeletePhoneAccess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeletePhoneAccess.Click
        dgPhoneAccess_DeleteSelectedItems()
    End Sub

    Private Sub dgPhoneAccess_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgPhoneAccess.DoubleClick
        dgPhoneAccess_EditSelectedItems()
    End Sub

    ''' <summary>
    ''' Runs on every repaint of the grid to keep the buttons in step with the selection. Insert
    ''' needs exactly one selected row and fewer than m_max_access rows. Edit accepts one or
    ''' more rows, and delete needs at least one.
    ''' </summary>
    Private Sub dgPhoneAccess_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgPhoneAccess.Paint

        Dim sel As New ArrayList

        For x As Integer = 0 To m_d_phone_access_list.Count - 1
            If dgPhoneAccess.IsSelected(x) = True Then
                sel.Add(x)
            End If
        Next

        ' Set the insert button.
        If sel.Count = 1 AndAlso m_d_phone_access_list.Count < m_max_access Then
            btnInsertPhoneAccess.Enabled = True
        Else
            btnInsertPhoneAccess.Enabled = False
        End If

        ' Set the edit button.
        If sel.Count = 1 Then
            btnEditPhoneAccess.Enabled = True
            ' This side effect keeps CurrentRowIndex on the single selected row. The insert
            ' and edit dialogs read their default row from CurrentRowIndex.
            dgPhoneAccess.CurrentRowIndex = CType(sel(0), Integer)
        ElseIf sel.Count > 0 Then
            btnEditPhoneAccess.Enabled = True
        Else
            btnEditPhoneAccess.Enabled = False
        End If

        ' Set the delete button
        If sel.Count > 0 Then
            btnDeletePhoneAccess.Enabled = True
        Else
            btnDeletePhoneAccess.Enabled = False
        End If

        ' Set the Phone Access Count
        lblPhoneAccessCountInfo.Text = "Phone Access Items: " + m_d_phone_access_list.Count.ToString()

    End Sub


#End Region '/ Phone Access Dialogs

#Region "Txcvr Access Dialogs"

    ''' <summary>
    ''' Grid row x is read as list item x, so the grid has to show the list in the same order.
    ''' </summary>
    Private Function dgTxcvrAccess_GetSelectedItems() As DTxcvrAccessCollection
        Dim sel As New DTxcvrAccessCollection(m_connection)

        ' Add each selected item to the selection list.
        For x As Integer = 0 To m_d_txcvr_access_list.Count - 1
            If dgTxcvrAccess.IsSelected(x) = True Then
                sel.AddDItem(m_d_txcvr_access_list(x))
            End If
        Next

        Return sel
    End Function

    Private Sub dgTxcvrAccess_InsertItem()
        ' Create form to retrieve start ID and end ID and Authorisation level.
        ' Pass the default access type.
        Dim dlg As New frmAccess_Edit("Insert Txcvr Access Item", m_d_txcvr_access_list(dgTxcvrAccess.CurrentRowIndex))

        ' Show Access Item settings form. If accepted by user, then
        ' add new Access Item range.
        If dlg.ShowDialog(Me) = DialogResult.OK Then

            ' Same insert path as for phones. The Txcvr list and its own grid are refreshed
            ' afterwards.
            Dim ins_item As DTxcvrAccessItem = dgAccess_InsertItem(m_d_txcvr_access_list, dlg.IDLength, Convert.ToInt32(dlg.StartID), Convert.ToInt32(dlg.EndID), dlg.AccessLevel)

            ' Update collection and display.
            m_d_txcvr_access_list.PopulateDList()
            m_d_txcvr_access_list.Refactor(m_d_client.ID)

            dgTxcvrAccess.DataSource = m_d_txcvr_access_list
            dgTxcvrAccess.CurrencyManager.Refresh()

            ' If the inserted item is not null then find the insert index
            ' and select it on the dg.  Otherwise just select the last
            ' current selected index.
            If ins_item Is Nothing Then
                dgTxcvrAccess.Select(dgTxcvrAccess.CurrentRowIndex)
            Else
                For x As Integer = 0 To m_d_txcvr_access_list.Count - 1
                    If m_d_txcvr_access_list(x).ID = ins_item.ID Then
                        dgTxcvrAccess.Select(x)
                    End If
                Next
            End If


        End If


        ' Set focus to datagrid view.
        dgTxcvrAccess.Focus()
    End Sub

    Private Sub dgTxcvrAccess_EditSelectedItems()
        ' Get selection collection from datagrid.
        Dim sel As DTxcvrAccessCollection = dgTxcvrAccess_GetSelectedItems()

        ' If only one item is selected then show the edit form.
        If sel.Count = 1 Then

            ' Create form to retrieve start ID and end ID and Authorisation level.
            ' Pass the selected access item as the default item type.
            Dim dlg As New frmAccess_Edit("Txcvr Access Configuration", sel(0))

            ' If the form is accepted by the user then insert the
            ' new settings into the database.
            If dlg.ShowDialog() = DialogResult.OK Then

                ' A single Txcvr edit is also handled as an insert of the edited range, not an
                ' in-place update.
                Dim ins_item As DTxcvrAccessItem = dgAccess_InsertItem(m_d_txcvr_access_list, dlg.IDLength, Convert.ToInt32(dlg.StartID), Convert.ToInt32(dlg.EndID), dlg.AccessLevel)

                ' Update collection and datagrid.
                m_d_txcvr_access_list.PopulateDList()
                m_d_txcvr_access_list.Refactor(m_d_client.ID)

                dgTxcvrAccess.DataSource = m_d_txcvr_access_list
                dgTxcvrAccess.CurrencyManager.Refresh()


                If ins_item Is Nothing Then
                    dgTxcvrAccess.Select(dgTxcvrAccess.CurrentRowIndex)
                Else
                    ' If the inserted item is not null then find the insert index
                    ' and select it on the dg.  Otherwise just select the last
                    ' current selected index.
                    For x As Integer = 0 To m_d_txcvr_access_list.Count - 1
                        If m_d_txcvr_access_list(x).ID = ins_item.ID Then
                            dgTxcvrAccess.Select(x)
                            Exit For
                        End If
                    Next
                End If
            End If

        Else

            ' Create form to retrieve start ID and end ID and Authorisation level.
            Dim dlg As New frmAccess_MultiEdit("Txcvr Access Configuration", sel, m_d_txcvr_access_list(dgTxcvrAccess.CurrentRowIndex))

            ' Show Access Item settings form. If accepted by user, then
            ' add new Access Item range.
            If dlg.ShowDialog() = DialogResult.OK Then

                m_d_txcvr_access_list.PopulateDList()
                ' Multi-edit is followed by Optimise only, the same as for phones.
                m_d_txcvr_access_list.Optimise(m_d_client.ID)

                dgTxcvrAccess.DataSource = m_d_txcvr_access_list
                dgTxcvrAccess.CurrencyManager.Refresh()

                ' Select all items which have been updated.

                For x As Integer = 0 To m_d_txcvr_access_list.Count - 1

                    For Each accessitem As DAccessItemBase In sel
                        If accessitem.ID = m_d_txcvr_access_list(x).ID Then
                            dgTxcvrAccess.Select(x)
                            Exit For
                        End If
                    Next

                Next

            End If
        End If


        ' Set focus to datagrid view.
        dgTxcvrAccess.Focus()
    End Sub


    Private Sub dgTxcvrAccess_DeleteSelectedItems()


        ' Get a selection collection containing a collection of currently selected Access Items.
        Dim sel As DTxcvrAccessCollection = dgTxcvrAccess_GetSelectedItems()

        Dim prompt As String

        ' Setup delete confirmation prompt.
        If sel.Count = 1 Then
            prompt = String.Format("Are you sure you want to delete the selected Txcvr Access Item?")
        Else
            prompt = String.Format("Are you sure you want to delete the {0} selected Txcvr Access Items?", sel.Count)
        End If

        If Msgbox(prompt, MsgBoxStyle.YesNo, "Confirm Txcvr Access Item Delete") = MsgBoxResult.Yes Then
            ' Saved before the reset to 0 and restored after the reload. It is used only if it
            ' still falls inside the shortened list.
            Dim cur_index As Integer = dgTxcvrAccess.CurrentRowIndex

            ' Set the datagrids current row index to the start to prevent any
            ' autoscroll selection manipulation.
            dgTxcvrAccess.CurrentRowIndex = 0

            ' Read through the selected access items deleting each one.
            For Each item As DTxcvrAccessItem In sel
                item.Delete()
            Next

            ' Update access list data and datagrid view.
            m_d_txcvr_access_list.PopulateDList()
            m_d_txcvr_access_list.Refactor(m_d_client.ID)

            dgTxcvrAccess.DataSource = m_d_txcvr_access_list
            dgTxcvrAccess.CurrencyManager.Refresh()

            ' Set the datagrid so the current index is selected.
            dgTxcvrAccess.CurrentRowIndex = cur_index

            ' The guard skips selection when the saved index is no longer a valid row.
            If dgTxcvrAccess.CurrentRowIndex < m_d_txcvr_access_list.Count Then
                dgTxcvrAccess.Select(dgTxcvrAccess.CurrentRowIndex)
            End If

        End If

        dgTxcvrAccess.Focus()
    End Sub

    Private Sub btnInsertTxcvrAccess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsertTxcvrAccess.Click
        dgTxcvrAccess_InsertItem()
    End Sub

    Private Sub btnEditTxcvrAccess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditTxcvrAccess.Click
        dgTxcvrAccess_EditSelectedItems()
    End Sub

    Private Sub btnDeleteTxcvrAccess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteTxcvrAccess.Click
        dgTxcvrAccess_DeleteSelectedItems()
    End Sub


    Private Sub dgTxcvrAccess_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgTxcvrAccess.DoubleClick
        dgTxcvrAccess_EditSelectedItems()
    End Sub


    ''' <summary>
    ''' Mirrors the phone access Paint handler: Insert is limited by m_max_access and needs one
    ''' selected row, and CurrentRowIndex follows a single selection.
    ''' </summary>
    Private Sub dgTxcvrAccess_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgTxcvrAccess.Paint
        Dim sel As New ArrayList

        For x As Integer = 0 To m_d_txcvr_access_list.Count - 1
            If dgTxcvrAccess.IsSelected(x) = True Then
                sel.Add(x)
            End If
        Next

        ' Set the insert button.
        If sel.Count = 1 AndAlso m_d_txcvr_access_list.Count < m_max_access Then
            btnInsertTxcvrAccess.Enabled = True
        Else
            btnInsertTxcvrAccess.Enabled = False
        End If

        ' Set the edit button.
        If sel.Count = 1 Then
            btnEditTxcvrAccess.Enabled = True
            dgTxcvrAccess.CurrentRowIndex = CType(sel(0), Integer)
        ElseIf sel.Count > 0 Then
            btnEditTxcvrAccess.Enabled = True
        Else
            btnEditTxcvrAccess.Enabled = False
        End If

        ' Set the delete button
        If sel.Count > 0 Then
            btnDeleteTxcvrAccess.Enabled = True
        Else
            btnDeleteTxcvrAccess.Enabled = False
        End If

        ' Set the Txcvr Access Count
        lblTxcvrAccessCountInfo.Text = "Txcvr Access Items: " + m_d_txcvr_access_list.Count.ToString()

    End Sub

#End Region '/ Txcvr Access Dialogs

#Region "Secure Key Access Dialogs"

    ''' <summary>
    ''' Same index mapping as the Txcvr selection: grid row x is secure key list item x.
    ''' </summary>
    Private Function dgSecureKeys_GetSelectedItems() As DSecureKeyCollection
        Dim sel As New DSecureKeyCollection(m_connection)

        ' Add each selected item to the selection list.
        For x As Integer = 0 To m_d_secure_key_list.Count - 1
            If dgSecureKeys.IsSelected(x) = True Then
                sel.AddDItem(m_d_secure_key_list(x))
            End If
        Next

        Return sel
    End Function

    ''' <summary>
    ''' Inserts one secure key range and makes room for it among existing ranges with the same
    ''' IDLength; ranges of another IDLength are never touched. The steps run in this order:
    ''' delete contained ranges, split one enclosing range, trim overlapping ends, create the
    ''' new row, then Optimise. Returns the new item if it survives Optimise, otherwise Nothing.
    ''' </summary>
    Private Function dgSecureKeys_InsertItem(ByVal IDLength As Integer, ByVal StartID As Integer, ByVal EndID As Integer, ByVal Key As Integer) As DSecureKeyItem
        Dim new_item As DSecureKeyItem


        ' First find and delete any items that are completely contained within the
        ' new insert item range.
        For x As Integer = 0 To m_d_secure_key_list.Count - 1
            ' Both bounds are inclusive, so an existing row with exactly the inserted range is
            ' deleted too; that is how a single edit to the same range replaces the old row.
            ' This deletion has to come before the trim loop. A contained row such as 130-140
            ' inside 120-150 would otherwise have its EndID set to 119 and its StartID set to
            ' 151, leaving an inverted range.
            If m_d_secure_key_list(x).IDLength = IDLength AndAlso m_d_secure_key_list(x).StartID >= StartID AndAlso m_d_secure_key_list(x).EndID <= EndID Then
                m_d_secure_key_list(x).Delete()
            End If
        Next


        ' Update the access data after contained item(s) deletion.
        m_d_secure_key_list.PopulateDList()

        ' Next find any items that need to be 'split'.  This is where there is a matching
        ' entry that exceeds both the end and the start of the insert item.  This will be
        ' sliced into two entries.
        For x As Integer = 0 To m_d_secure_key_list.Count - 1
            ' Only a row strictly wider on both sides is split, and the loop stops at the
            ' first one. Example: an existing 100-199 with an insert of 120-150 keeps 100-119,
            ' and a new row 151-199 is created.
            If m_d_secure_key_list(x).IDLength = IDLength AndAlso m_d_secure_key_list(x).StartID < StartID AndAlso m_d_secure_key_list(x).EndID > EndID Then
                ' Create a new item for the right hand slice.
                new_item = CType(m_d_secure_key_list.CreateDItem(), DSecureKeyItem)
                new_item.ClientID = m_d_client.ID
                new_item.IDLength = IDLength
                new_item.StartID = EndID + 1
                new_item.EndID = m_d_secure_key_list(x).EndID
                ' The right hand slice keeps the existing row's key, so only the inserted
                ' range gets the new key.
                new_item.Key = m_d_secure_key_list(x).Key

                ' Change this items EndID to reflect the slice in the two items.
                m_d_secure_key_list(x).EndID = StartID - 1
                ' Only one enclosing row is split per insert.
                Exit For
            End If
        Next

        ' Update the access data after any split operation.
        m_d_secure_key_list.PopulateDList()


        ' Find any items that have either the start or the end within the inserting
        ' item's range.  Change the StartID or EndID to either precede or proceed
        ' the existing item.
        For x As Integer = 0 To m_d_secure_key_list.Count - 1
            ' This sees the list as reloaded after the split. The two slices lie at StartID -
            ' 1 and EndID + 1, outside the inserted range, so they are not changed again.
            ' Examples with an insert of 120-150: 90-130 becomes 90-119, and 140-200 becomes
            ' 151-200.
            If m_d_secure_key_list(x).IDLength = IDLength Then
                If m_d_secure_key_list(x).EndID >= StartID AndAlso m_d_secure_key_list(x).EndID <= EndID Then
                    ' Change the EndID of the existing item to before the inserted item.
                    m_d_secure_key_list(x).EndID = StartID - 1
                End If
                If m_d_secure_key_list(x).StartID >= StartID AndAlso m_d_secure_key_list(x).StartID <= EndID Then
                    ' Change the StartID of the existing item to after the inserted item.
                    m_d_secure_key_list(x).StartID = EndID + 1
                End If
            End If
        Next

        ' Update the database with any potential change.
        m_d_secure_key_list.PopulateDList()

        ' Create the new item.
        new_item = CType(m_d_secure_key_list.CreateDItem(), DSecureKeyItem)
        ' The Key comes from the caller, not from any existing row.
        new_item.ClientID = m_d_client.ID
        new_item.IDLength = IDLength
        new_item.StartID = StartID
        new_item.EndID = EndID
        new_item.Key = Key

        ' Update List.
        m_d_secure_key_list.PopulateDList()


        '##################
        '# Optimise items
        '##################

        ' First store the new item ID so that we can look for it in the database after the
        ' optimisation stage.  The insert/update may delete it or combine it.
        Dim new_item_id As Integer = new_item.ID

        ' Next optimise the database.
        m_d_secure_key_list.Optimise(m_d_client.ID)

        ' After optimisation then look for the new item which is returned as being the inserted
        ' item if it still exists.  If this item cannot be found then the inserted item does
        ' not exist in the optimised list of items.  Return a null item in this case.
        For x As Integer = 0 To m_d_secure_key_list.Count - 1
            If m_d_secure_key_list(x).ID = new_item_id Then
                ' Item has been found in the optimised list.  Return the
                ' inserted item information as this is will be on the DG
                ' for the user to select.
                Return new_item
            End If
        Next

        ' Item has not been found in the optimised list.  Return a null object
        ' so we know that the newly inserted item does not exist in the optimised
        ' list and that it has been combined or deleted.
        Return Nothing

    End Function

    Private Sub dgSecureKeys_InsertItem()
        ' Create form to retrieve start phone ID and end phone ID and telephone key.
        ' Pass the default secure key type.
        Dim dlg As New frmSecureKey_Edit("Insert Secure Key Item", m_d_secure_key_list(dgSecureKeys.CurrentRowIndex))

        ' Show the phone keys settings form. If accepted by user, then
        ' add new phone keys range.
        If dlg.ShowDialog(Me) = DialogResult.OK Then

            ' The secure key list is filled from the dialog values. Refactor is then applied
            ' on top of the Optimise already done inside dgSecureKeys_InsertItem.
            Dim ins_item As DSecureKeyItem = dgSecureKeys_InsertItem(dlg.IDLength, Convert.ToInt32(dlg.StartID), Convert.ToInt32(dlg.EndID), dlg.Key)

            ' Update collection and display.
            m_d_secure_key_list.PopulateDList()
            m_d_secure_key_list.Refactor(m_d_client.ID)

            dgSecureKeys.DataSource = m_d_secure_key_list
            dgSecureKeys.CurrencyManager.Refresh()

            ' If the inserted item is not null then find the insert index
            ' and select it on the dg.  Otherwise just select the last
            ' current selected index.
            If ins_item Is Nothing Then
                dgSecureKeys.Select(dgSecureKeys.CurrentRowIndex)
            Else
                For x As Integer = 0 To m_d_secure_key_list.Count - 1
                    If m_d_secure_key_list(x).ID = ins_item.ID Then
                        dgSecureKeys.Select(x)
                    End If
                Next
            End If

        End If


        ' Set focus to datagrid view.
        dgSecureKeys.Focus()
    End Sub

    ''' <summary>
    ''' The single-row edit dialog is given the row at CurrentRowIndex, not sel(0). The two are
    ''' the same because the grid Paint handler sets CurrentRowIndex to the sole selected row.
    ''' Any other selection count goes to the multi-edit dialog.
    ''' </summary>
    Private Sub dgSecureKeys_EditSelectedItems()
        ' Get selection collection from datagrid.
        Dim sel As DSecureKeyCollection = dgSecureKeys_GetSelectedItems()

        ' If only one item is selected then show the edit form.
        If sel.Count = 1 Then

            ' Create form to retrieve start phone ID and end phone ID and key.
            ' Pass the selected secure key item (row) as the default item type.
            Dim dlg As New frmSecureKey_Edit("Secure Keys Configuration", m_d_secure_key_list(dgSecureKeys.CurrentRowIndex))

            ' If the form is accepted by the user then insert the
            ' new settings into the database.
            If dlg.ShowDialog() = DialogResult.OK Then

                ' A single edit is handled as an insert of the edited range over the list, not
                ' as an update of the row. If the range is narrowed, the old row's leftovers
                ' remain with the old key. For example, editing 100-199 to 120-150 leaves
                ' 100-119 and 151-199, plus 120-150 with the new key.
                Dim ins_item As DSecureKeyItem = dgSecureKeys_InsertItem(dlg.IDLength, Convert.ToInt32(dlg.StartID), Convert.ToInt32(dlg.EndID), dlg.Key)

                ' Update collection and datagrid.
                m_d_secure_key_list.PopulateDList()
                m_d_secure_key_list.Refactor(m_d_client.ID)

                dgSecureKeys.DataSource = m_d_secure_key_list
                dgSecureKeys.CurrencyManager.Refresh()

                ' If the inserted item is not null then find the insert index
                ' and select it on the dg.  Otherwise just select the last
                ' current selected index.
                If ins_item Is Nothing Then
                    dgSecureKeys.Select(dgSecureKeys.CurrentRowIndex)
                Else
                    For x As Integer = 0 To m_d_secure_key_list.Count - 1
                        If m_d_secure_key_list(x).ID = ins_item.ID Then
                            dgSecureKeys.Select(x)
                            Exit For
                        End If
                    Next
                End If
            End If

        Else
            ' Create form to retrieve start phone ID and end phone ID and key.
            ' Pass the default secure key type.
            Dim dlg As New frmSecureKey_MultiEdit("Secure Keys Configuration", sel, m_d_secure_key_list(dgSecureKeys.CurrentRowIndex))

            ' Show the phone keys settings form. If accepted by user, then
            ' add new phone keys range.
            If dlg.ShowDialog() = DialogResult.OK Then


                ' Update collection and optimise
                ' If the form is multi row then optimise the initially selected rows.
                m_d_secure_key_list.PopulateDList()
                ' The multi-edit dialog is followed only by a reload and Optimise, with no
                ' range insert here. Optimise, not Refactor, is used on this path.
                m_d_secure_key_list.Optimise(m_d_client.ID)

                dgSecureKeys.DataSource = m_d_secure_key_list
                dgSecureKeys.CurrencyManager.Refresh()

                ' After the optimisation select the relevant items.
                For x As Integer = 0 To m_d_secure_key_list.Count - 1

                    ' Rows are reselected by the IDs captured before the dialog. A row that
                    ' Optimise merged away or deleted has no match and stays unselected.
                    For Each secure_key As DSecureKeyItem In sel
                        If secure_key.ID = m_d_secure_key_list(x).ID Then
                            dgSecureKeys.Select(x)
                            Exit For
                        End If
                    Next

                Next

            End If
        End If


        ' Set focus to datagrid view.
        dgSecureKeys.Focus()
    End Sub

#End Region '/ Secure Key Access Dialogs

End Class
