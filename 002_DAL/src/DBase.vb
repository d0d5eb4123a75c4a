' This module defines the base funcionality for the classes that implement
' Siren5000's non-device data model.

' Subclass this class if you want to create a new
' non-device data item.
Public MustInherit Class DItemBase

    ''' <summary>
    ''' This is the row inside the owning collection's DataSet, not a copy. Setters edit it in
    ''' place and mark it Added or Modified.
    ''' </summary>
    Protected m_dr As DataRow

#Region " Constructor "
    Public Sub New(ByVal dr As DataRow)
        m_dr = dr
    End Sub
#End Region

#Region " Properties "
    Public ReadOnly Property ID() As Integer
        Get
            Return m_dr.Item("ID")
        End Get
    End Property
    Public ReadOnly Property RowState() As DataRowState
        Get
            Return m_dr.RowState
        End Get
    End Property
#End Region
#Region " Methods "
    Public Sub Delete()
        ' An Added row is removed from its table, and any other row is marked Deleted until
        ' the next save. The item stays in the list until PopulateDList runs again.
        m_dr.Delete()
    End Sub
    Public Function DataRowState() As DataRowState
        Return m_dr.RowState
    End Function
    Public Sub RejectChanges()
        m_dr.RejectChanges()
    End Sub
    ' This method has no corresponding action in the CollectionBase.
    Public MustOverride Function Clone(ByRef TargetCollection As DCollectionBase, ByVal TargetClientID As Integer) As DItemBase
#End Region

End Class

' Subclass this collection if you want to create a new
' non-device data collection.
Public MustInherit Class DCollectionBase
    Inherits CollectionBase

#Region "Data Members and Constructor"
    Public Delegate Sub CollectionSavedEventHandler()
    Enum UpdateEnum
        UPDATE_FAILED
        UPDATE_NOTHING
        UPDATE_SUCCESSFUL
    End Enum

    Public Event CollectionSaved As CollectionSavedEventHandler

    ' MyBase.List represents the in-memory copy of the collection.
    ' m_ds determines the values that are inserted into MyBase.List when
    ' the collection is populated.

    ' Connection string to be used when reading and writing to the data store.
    Private m_conn As String
    ' The name of the data store table (or sub-key if applicable).
    Private m_table_name As String
    ' The data adaptor that is used to fill m_ds and update the database.
    Private m_da As System.Data.OleDb.OleDbDataAdapter
    ' The dataset that maintains the "visible" contents of the collection.
    Private m_ds As DataSet

    Public Sub New(ByVal ConnectionString As String, ByRef TableName As String, ByRef SQLSelectCommand As String)

        ' The DataSet is only created by Load. HasChanges, CreateDItem, SaveChanges and Copy
        ' need m_ds, so Load must be called first.
        m_conn = ConnectionString
        m_table_name = TableName

        ' Create the data adapter used to fill the dataset and update the
        ' underlying table.
        Dim cmd As New System.Data.OleDb.OleDbCommand(SQLSelectCommand, New System.Data.OleDb.OleDbConnection(m_conn))
        ' The adapter opens and closes its own connection during Fill and Update.
        m_da = New System.Data.OleDb.OleDbDataAdapter(cmd)

    End Sub

    ' The collection of one client: only the rows with its ClientID are loaded.
    Public Sub New(ByVal ConnectionString As String, ByRef TableName As String, ByRef SQLSelectCommand As String, ByVal ClientID As Integer)
        Me.New(ConnectionString, TableName, SQLSelectCommand & " WHERE ClientID = ?")
        m_da.SelectCommand.Parameters.AddWithValue("ClientID", ClientID)
    End Sub
#End Region

#Region "Properties"
    ' The connection string that is used when committing changes to the data store.
    Public ReadOnly Property ConnectionString() As String
        Get
            Return m_conn
        End Get
    End Property

#End Region

#Region "Methods"
    ' These methods update the underlying Arraylist directly without affecting the
    ' data store (except that the latter operation will add/remove items).
    Public Sub AddDItem(ByVal DItem As DItemBase)
        MyBase.List.Add(DItem)
    End Sub
    Public Sub RemoveDItem(ByVal DItem As DItemBase)
        MyBase.List.Remove(DItem)
    End Sub

    ' Add the rows in the DataTable that are not deleted to MyBase.List.
    Public Overridable Sub PopulateDList()
        ' Every call builds new wrapper objects. Items held from an earlier call still point
        ' at their rows but are no longer in the list.
        MyBase.List.Clear()
        Dim l_dr As DataRow
        For Each l_dr In m_ds.Tables(m_table_name).Rows
            ' Inserted rows are always initially detected as having RowState
            ' of Detached, until they are added to a DataTable.RowCollection. 
            ' Since this method is only ever called immediately after a call to 
            ' RowCollection.Add (... for a new row) or to the Update method for
            ' the adaptor when inserting a rows, the rows at ths time should have
            ' RowStates of Unchanged or Added or Modified
            ' (since even though they began as detached, they are now updated
            ' by the Insert method).
            ' It's possible for MyBase.List to contain items that do not have a 1-1
            ' relspoinding row in m_ds. This is the case for rows with RowState = Deleted.
            Select Case l_dr.RowState
                ' Deleted rows are skipped, so an item deleted but not yet saved drops out on
                ' the next rebuild.
                Case DataRowState.Added, DataRowState.Modified, DataRowState.Unchanged
                    AddDItem(CreateDItem(l_dr))
            End Select
        Next
    End Sub

    ' Inserts a new row into the DataTable, and creates an associated
    ' DBase object to populate MyBase.List.
    Public Function CreateDItem() As Object
        ' The following call to Rows.Add() implicitly creates a new row.
        Dim newdr As DataRow = m_ds.Tables(m_table_name).NewRow
        ' The row is attached before wrapping, so constructor defaults land on an Added row.
        ' The new item is not put into the list; it appears only after the next PopulateDList.
        m_ds.Tables(m_table_name).Rows.Add(newdr)
        Return CreateDItem(newdr)
    End Function
    ' Allows the concrete class instantiated by a Collection to take care of
    ' the details of creating a new DBase item.
    Public MustOverride Function CreateDItem(ByVal dr As DataRow) As DItemBase

    ' Loads records from the data source.
    Public Overridable Function Load() As Boolean
        ' Any exception gives False. If Fill fails, m_ds has already been replaced and may be
        ' empty.
        Try
            ' Fill dataset with schema and data from data store.
            m_ds = New DataSet
            ' FillSchema runs before Fill so the table has source column types and the primary
            ' key. Fill then merges rows by key instead of appending duplicates.
            m_da.FillSchema(m_ds, SchemaType.Source, m_table_name)
            m_da.Fill(m_ds, m_table_name)
            ' Add rows to dlist.
            PopulateDList()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ' Determines whether the dataset associated with the Collection contains changes that have not yet been committed.
    Public Function HasChanges() As Boolean
        Return m_ds.HasChanges
    End Function
    ' Undoes any changes to the dataset associated with the Collection that have not yet been committed.
    Public Sub RejectChanges()
        ' MyBase.List is not touched here. Its items still wrap the rows, and items for
        ' rejected Added rows remain until PopulateDList runs.
        If m_ds.HasChanges Then
            ' This implicitly calls a Clear() method of the DataTable, which clears
            ' the DList.
            m_ds.RejectChanges()
        End If
    End Sub

    ' Saves pending changes to the data store, and populates the DList. If the update succeeds, it raises an event.
    Public Function SaveChanges() As UpdateEnum

        ' The purpose of the try - catch blocks is to prevent changes to the underlying
        ' DataTable from causing changes to the DList unless the DataTable update succeeds.

        ' If a TRY block succeeds but the CATCH block reports failure, and data
        ' in real records has been modified (so added records do NOT remain unchanged),
        ' as far as I can see the only ramification of this apparent failure is that
        ' the caller has to call this method again to populate DList.
        ' (Any changes to the DataTable will be known and detected by the DataSet, and
        ' thus accessible from the DataAdaptor object provided that the method is called
        ' with the same instance of the adaptor. This will confirm that no pending
        ' changes exist.)
        Try
            If m_ds.HasChanges Then
                ' A work-around for a very annoying known bug:
                ' The changes may consist of a combination of additions to and modifications
                ' of this table, in which case the collection's UPDATE cmmand will be correctly
                ' generated. However, in the case of the changes consisting only of additions,
                ' the INSERT command is never generated.
                ' So we can work around it either by manually specifying an INSERT command,
                ' or by using the CommandBuilder to generate the UPDATE command, which
                ' seem to generate BOTH the INSERT and the UPDATE commands.
                ' (I noticed that the former solution generated an extraneous row in the
                ' recordset, even though the insert query was correctly constructed.
                ' The latter solution is easier and more generic.

                ' Implementation details: The information in the underlying
                ' table is augmented by the command builder at run-time when the update command
                ' is executed. Thus even though m_table_name is a not a field in the m_ds DataSet
                ' object, m_ds will still be updated to reflect the change. We still need to
                ' use the old m_ds to populate the collection, however, and this is accomplished
                ' by calling a default property of the m_ds object to refresh the copy
                ' of the table in m_ds.
                Dim cb As New System.Data.OleDb.OleDbCommandBuilder(m_da)

                ' Update fails if no rows were affected.
                If m_da.Update(m_ds.Tables(m_table_name)) > 0 Then
                    ' After a successful Update, saved rows are Unchanged and deleted rows are
                    ' gone. The list is rebuilt to match, and only then is the event raised.
                    PopulateDList()
                    RaiseEvent CollectionSaved()
                    Return UpdateEnum.UPDATE_SUCCESSFUL
                Else
                    ' Pending changes that affect zero rows report the same result as having
                    ' no changes, and raise no event.
                    Return UpdateEnum.UPDATE_NOTHING
                End If
            Else
                Return UpdateEnum.UPDATE_NOTHING
            End If
        Catch ex As Exception
            ' Rows sent before the one that threw stay written and accepted. The list is not
            ' rebuilt on failure.
            Return UpdateEnum.UPDATE_FAILED
        End Try
    End Function

    ''' <summary>
    ''' The destination's DataSet is replaced with a copy that keeps row states, so pending
    ''' changes come too. The destination then saves through its own adapter.
    ''' </summary>
    Public Function Copy(ByVal Destination As DCollectionBase)
        Destination.m_ds = m_ds.Copy()
        Destination.PopulateDList()
    End Function
#End Region

End Class

Public MustInherit Class DPrefixCollectionBase
    Inherits DCollectionBase

    Public Sub New(ByVal ConnectionString As String, ByRef TableName As String, ByRef SQLSelectCommand As String)
        MyBase.New(ConnectionString, TableName, SQLSelectCommand)
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByRef TableName As String, ByRef SQLSelectCommand As String, ByVal ClientID As Integer)
        MyBase.New(ConnectionString, TableName, SQLSelectCommand, ClientID)
    End Sub

    ' Overrides the parent method by sorting the list in ascending order.
    Public Overrides Sub PopulateDList()
        MyBase.PopulateDList()
        Dim temp As DPrefixItemBase
        Dim i, j As Integer
        ' Bubblesort
        For i = 0 To MyBase.Count - 1
            ' The upper bound keeps j + 1 in range and skips the i items already in place.
            ' With 0 or 1 items nothing is compared.
            For j = 0 To MyBase.Count - i - 2
                If DirectCast(MyBase.List(j), DPrefixItemBase).Prefix > DirectCast(MyBase.List(j + 1), DPrefixItemBase).Prefix Then
                    temp = MyBase.List(j)
                    MyBase.List(j) = MyBase.List(j + 1)
                    MyBase.List(j + 1) = temp
                End If
            Next
        Next
    End Sub
End Class

Public MustInherit Class DPrefixItemBase
    Inherits DItemBase

    Const DEFAULT_SITEID As Integer = -1
    Const DEFAULT_PREFIX As String = ""

    Public Sub New(ByRef PrefixItem As DataRow)
        MyBase.New(PrefixItem)
        ' A null ClientID becomes -1 and a null Prefix becomes "". An empty prefix fails
        ' IsValid_Prefix until it is set.
        If m_dr.Item("ClientID") Is System.DBNull.Value Then ClientID = DEFAULT_SITEID
        If m_dr.Item("Prefix") Is System.DBNull.Value Then Prefix = DEFAULT_PREFIX
    End Sub

#Region " Properties "
    Public Property ClientID() As Integer
        Get
            Return m_dr.Item("ClientID")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("ClientID") = Value
        End Set
    End Property
    Public Property Prefix() As String
        Get
            Return m_dr.Item("Prefix")
        End Get
        Set(ByVal Value As String)
            m_dr.Item("Prefix") = Value
        End Set
    End Property
#End Region

#Region " Shared Methods "
    Public Shared Function IsValid_Prefix(ByVal Prefix As String) As Boolean
        ' A valid prefix is 1 to 8 characters. Nothing throws on Length.
        If Prefix.Length = 0 Or Prefix.Length > 8 Then Return False
        Dim j As Integer
        For j = 0 To Prefix.Length - 1
            ' Only the digits 0 to 9 pass. Spaces, signs and "+" fail; for example, "0044" is
            ' valid and "+44" is not.
            If Prefix.Chars(j) < "0" Or Prefix.Chars(j) > "9" Then Return False
        Next
        Return True
    End Function

    Public Shared Function IsValid(ByVal PrefixItem As DPrefixItemBase) As Boolean
        If IsValid_Prefix(PrefixItem.Prefix) = False Then Return False
        Return True
    End Function

#End Region

#Region " Methods "
    ' We probably don't want to make the prefix invalid
    ' because this will delete all the other items in the prefix list.
    Public Sub MakeInvalid()
        ' The empty string fails the length check, so IsValid returns False for this item.
        Prefix = DEFAULT_PREFIX
    End Sub
#End Region
End Class

Public MustInherit Class DALEAccessItemBase
    Inherits DItemBase

#Region " Constructor "
    Const DEFAULT_SITEID As Integer = -1
    ''' <summary>
    ''' -1 lies outside SLOT_MIN to SLOT_MAX, so an item from an empty row fails IsValid until a
    ''' slot is set. An access level of 0 is valid in both subclasses.
    ''' </summary>
    Const DEFAULT_SLOT As Integer = -1
    Const DEFAULT_ACCESSLEVEL As Integer = 0

    Public Const SLOT_MIN As Integer = 0
    ''' <summary>
    ''' The slot range is 0 to 99 inclusive.
    ''' </summary>
    Public Const SLOT_MAX As Integer = 99

    Public Sub New(ByRef ALEAccessItem As DataRow)
        MyBase.New(ALEAccessItem)
        ' Deal with possibly NULL values from the database.
        If m_dr.Item("ClientID") Is System.DBNull.Value Then ClientID = DEFAULT_SITEID
        If m_dr.Item("Slot") Is System.DBNull.Value Then Slot = DEFAULT_SLOT
        If m_dr.Item("AccessLevel") Is System.DBNull.Value Then AccessLevel = DEFAULT_ACCESSLEVEL
    End Sub
#End Region

#Region " Properties "
    Public Property ClientID() As Integer
        Get
            Return m_dr.Item("ClientID")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("ClientID") = Value
        End Set
    End Property
    Public Property Slot() As Integer
        Get
            Return m_dr.Item("Slot")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("Slot") = Value
        End Set
    End Property
    Public Property AccessLevel() As Integer
        Get
            Return m_dr.Item("AccessLevel")
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("AccessLevel") = Value
        End Set
    End Property

    ' Gives an organized list of access levels.
    Public MustOverride ReadOnly Property AccessLevelString() As String()
#End Region

#Region " Shared Methods "
    Public Shared Function IsValid_Slot(ByVal Slot As Integer) As Boolean
        If Slot < SLOT_MIN Or Slot > SLOT_MAX Then Return False
        Return True
    End Function
#End Region

#Region " Methods "
    Public MustOverride Function IsValid_AccessLevel(ByVal AccessLevel As Integer) As Boolean

    ''' <summary>
    ''' This is an instance method because the access level range depends on the subclass (0 to
    ''' 2 or 0 to 4).
    ''' </summary>
    Public Function IsValid() As Boolean
        If IsValid_Slot(Slot) = False Then Return False
        If IsValid_AccessLevel(AccessLevel) = False Then Return False
        Return True
    End Function

    ''' <summary>
    ''' The copy is moved to TargetClientID, and Slot and AccessLevel are copied. The target
    ''' collection must create items derived from DALEAccessItemBase. The access level is not
    ''' checked against the target's range.
    ''' </summary>
    Public Overrides Function Clone(ByRef TargetDALEAccessCollection As DCollectionBase, ByVal TargetClientID As Integer) As DItemBase
        Dim NewALEAccess As DALEAccessItemBase = TargetDALEAccessCollection.CreateDItem
        ' Copy the source properties.
        NewALEAccess.ClientID = TargetClientID
        NewALEAccess.Slot = Slot
        NewALEAccess.AccessLevel = AccessLevel
        ' Return the duplicated object.
        Return NewALEAccess
    End Function
#End Region

End Class
