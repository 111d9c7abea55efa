''' <summary>
''' The property definitions that drive the Set Properties form (read from and written to
''' PropertyDef.xml): a typed DataSet with only the members the part uses. Table Property holds one
''' row per property, Tab the form's tabs, ListTables the named lists and List their entries.
''' </summary>
Partial Public Class PropertyDef
    Inherits DataSet

    ''' <summary>
    ''' Tables go in before the relation because DataRelation needs both columns already in this
    ''' DataSet's tables; each typed accessor below finds its table by the TableName its constructor
    ''' sets.
    ''' </summary>
    Public Sub New()
        DataSetName = "PropertyDef"
        Tables.Add(New PropertyDataTable())
        Tables.Add(New TabDataTable())
        Tables.Add(New ListTablesDataTable())
        Tables.Add(New ListDataTable())
        ' The last argument False creates no unique or foreign key constraint, so a List row may
        ' name a list absent from ListTables, and removing a ListTables row leaves its entries;
        ' the relation only links rows with equal ListName.
        Relations.Add(New DataRelation("ListTablesList", ListTables.ListNameColumn, List.ListNameColumn, False))
    End Sub

    ''' <summary>
    ''' A leading underscore is needed because Property is a Visual Basic keyword; the table itself
    ''' is named Property.
    ''' </summary>
    Public ReadOnly Property _Property As PropertyDataTable
        Get
            Return CType(Tables("Property"), PropertyDataTable)
        End Get
    End Property

    ''' <summary>
    ''' Each accessor looks the table up by name on every call instead of caching it.
    ''' </summary>
    Public ReadOnly Property Tab As TabDataTable
        Get
            Return CType(Tables("Tab"), TabDataTable)
        End Get
    End Property

    Public ReadOnly Property ListTables As ListTablesDataTable
        Get
            Return CType(Tables("ListTables"), ListTablesDataTable)
        End Get
    End Property

    Public ReadOnly Property List As ListDataTable
        Get
            Return CType(Tables("List"), ListDataTable)
        End Get
    End Property

    ''' <summary>Adds a column; Nothing as default leaves a missing value DBNull.</summary>
    Private Shared Function AddColumn(table As DataTable, name As String, type As Type, defaultValue As Object) As DataColumn
        ' Columns are appended in call order, which fixes the ItemArray positions the Add methods
        ' below rely on.
        Dim column As DataColumn = table.Columns.Add(name, type)
        ' A default fills the column when a row is added without it; without one, as for TabName
        ' here or ListName in List, the value stays DBNull and its getter throws until set.
        If defaultValue IsNot Nothing Then column.DefaultValue = defaultValue
        Return column
    End Function

    ''' <summary>A typed row's value; a DBNull value throws, as a generated typed DataSet's does.</summary>
    Private Shared Function Value(row As DataRow, name As String) As Object
        ' Checking IsNull first turns DBNull into StrongTypingException instead of the
        ' InvalidCastException CStr, CInt or CBool would raise in the getters.
        If row.IsNull(name) Then Throw New StrongTypingException("The value for column '" & name & "' in table '" & row.Table.TableName & "' is DBNull.")
        Return row(name)
    End Function

    Public Class PropertyDataTable
        Inherits TypedTableBase(Of PropertyRow)

        ''' <summary>
        ''' Every column but TabName has a default, so a fresh row reads cleanly except for TabName;
        ''' PropertySet starts as "User Defined Properties" and ControlType as "EDIT".
        ''' </summary>
        Public Sub New()
            TableName = "Property"
            AddColumn(Me, "PropertyName", GetType(String), "")
            AddColumn(Me, "proporder", GetType(Integer), 0)
            AddColumn(Me, "PropertySet", GetType(String), "User Defined Properties")
            AddColumn(Me, "ControlType", GetType(String), "EDIT")
            AddColumn(Me, "Label", GetType(String), "")
            AddColumn(Me, "TabName", GetType(String), Nothing)
            AddColumn(Me, "ListName", GetType(String), "")
            ' Ten Boolean columns, all False by default, each with a read-only getter on
            ' PropertyRow.
            For Each flag As String In {"iam", "ipt", "idw", "ipn", "Mandatory", "UpperCase", "ShowOnly", "Divider", "modeltoidw", "idwtomodel"}
                AddColumn(Me, flag, GetType(Boolean), False)
            Next
            AddColumn(Me, "DefaultValue", GetType(String), "")
            AddColumn(Me, "MaxChar", GetType(Short), 0S)
        End Sub

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder makes every row of this table a PropertyRow.
        ''' </summary>
        Default Public ReadOnly Property Item(index As Integer) As PropertyRow
            Get
                Return CType(Rows(index), PropertyRow)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' With this override, NewRow and rows loaded from data come back as PropertyRow, which
        ''' Item and the typed getters depend on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New PropertyRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(PropertyRow)
        End Function

        ''' <summary>
        ''' DataTable Clone and Copy call CreateInstance, so copies stay PropertyDataTable rather
        ''' than plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New PropertyDataTable()
        End Function
    End Class

    Public Class PropertyRow
        Inherits DataRow

        ''' <summary>
        ''' Friend, so rows are made only through the table's NewRow and NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Getters go through Value and throw on DBNull; setters write the column directly with no
        ''' check.
        ''' </summary>
        Public Property PropertyName As String
            Get
                Return CStr(Value(Me, "PropertyName"))
            End Get
            Set(v As String)
                Me("PropertyName") = v
            End Set
        End Property
        Public Property proporder As Integer
            Get
                Return CInt(Value(Me, "proporder"))
            End Get
            Set(v As Integer)
                Me("proporder") = v
            End Set
        End Property
        Public Property PropertySet As String
            Get
                Return CStr(Value(Me, "PropertySet"))
            End Get
            Set(v As String)
                Me("PropertySet") = v
            End Set
        End Property
        Public Property ControlType As String
            Get
                Return CStr(Value(Me, "ControlType"))
            End Get
            Set(v As String)
                Me("ControlType") = v
            End Set
        End Property
        Public Property Label As String
            Get
                Return CStr(Value(Me, "Label"))
            End Get
            Set(v As String)
                Me("Label") = v
            End Set
        End Property
        Public Property TabName As String
            Get
                Return CStr(Value(Me, "TabName"))
            End Get
            Set(v As String)
                Me("TabName") = v
            End Set
        End Property
        Public Property ListName As String
            Get
                Return CStr(Value(Me, "ListName"))
            End Get
            Set(v As String)
                Me("ListName") = v
            End Set
        End Property
        Public Property DefaultValue As String
            Get
                Return CStr(Value(Me, "DefaultValue"))
            End Get
            Set(v As String)
                Me("DefaultValue") = v
            End Set
        End Property
        ''' <summary>
        ''' The setter takes a Short, so a length above 32767 cannot be passed in.
        ''' </summary>
        Public Property MaxChar As Short
            Get
                Return CShort(Value(Me, "MaxChar"))
            End Get
            Set(v As Short)
                Me("MaxChar") = v
            End Set
        End Property
        ''' <summary>
        ''' The flag properties have getters only; they change through the row indexer or ItemArray,
        ''' by the column names added in the constructor.
        ''' </summary>
        Public ReadOnly Property iam As Boolean
            Get
                Return CBool(Value(Me, "iam"))
            End Get
        End Property
        Public ReadOnly Property ipt As Boolean
            Get
                Return CBool(Value(Me, "ipt"))
            End Get
        End Property
        Public ReadOnly Property idw As Boolean
            Get
                Return CBool(Value(Me, "idw"))
            End Get
        End Property
        Public ReadOnly Property ipn As Boolean
            Get
                Return CBool(Value(Me, "ipn"))
            End Get
        End Property
        Public ReadOnly Property Mandatory As Boolean
            Get
                Return CBool(Value(Me, "Mandatory"))
            End Get
        End Property
        Public ReadOnly Property UpperCase As Boolean
            Get
                Return CBool(Value(Me, "UpperCase"))
            End Get
        End Property
        Public ReadOnly Property ShowOnly As Boolean
            Get
                Return CBool(Value(Me, "ShowOnly"))
            End Get
        End Property
        Public ReadOnly Property Divider As Boolean
            Get
                Return CBool(Value(Me, "Divider"))
            End Get
        End Property
        Public ReadOnly Property modeltoidw As Boolean
            Get
                Return CBool(Value(Me, "modeltoidw"))
            End Get
        End Property
        Public ReadOnly Property idwtomodel As Boolean
            Get
                Return CBool(Value(Me, "idwtomodel"))
            End Get
        End Property
    End Class

    Public Class TabDataTable
        Inherits TypedTableBase(Of TabRow)

        Public Sub New()
            TableName = "Tab"
            ' AddColumn returns the new column so it can become the key at once; the key makes
            ' TabName unique and non-null, so a second tab of the same name throws
            ' ConstraintException, and Rows.Find depends on it.
            PrimaryKey = {AddColumn(Me, "TabName", GetType(String), Nothing)}
            AddColumn(Me, "NextPosition", GetType(Short), 0S)
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As TabRow
            Get
                Return CType(Rows(index), TabRow)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Rows.Find searches the primary key and returns Nothing when no tab has that name, so
        ''' callers get Nothing rather than an exception.
        ''' </summary>
        Public Function FindByTabName(tabName As String) As TabRow
            Return CType(Rows.Find(tabName), TabRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New TabRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(TabRow)
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New TabDataTable()
        End Function
    End Class

    Public Class TabRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property TabName As String
            Get
                Return CStr(Value(Me, "TabName"))
            End Get
        End Property
        ''' <summary>
        ''' Unlike TabName, this can be written, so a tab's NextPosition changes in place while its
        ''' key stays fixed.
        ''' </summary>
        Public Property NextPosition As Short
            Get
                Return CShort(Value(Me, "NextPosition"))
            End Get
            Set(v As Short)
                Me("NextPosition") = v
            End Set
        End Property
    End Class

    Public Class ListTablesDataTable
        Inherits TypedTableBase(Of ListTablesRow)

        Public Sub New()
            TableName = "ListTables"
            ' ListName is the key here, so list names are unique and Find works; List has no key,
            ' so many entries share one name.
            PrimaryKey = {AddColumn(Me, "ListName", GetType(String), Nothing)}
            AddColumn(Me, "FriendlyNameList", GetType(Boolean), False)
            AddColumn(Me, "Appendable", GetType(Boolean), False)
        End Sub

        ''' <summary>
        ''' Used by the DataSet constructor to build the ListTablesList relation.
        ''' </summary>
        Public ReadOnly Property ListNameColumn As DataColumn
            Get
                Return Columns("ListName")
            End Get
        End Property

        Public Function FindByListName(listName As String) As ListTablesRow
            Return CType(Rows.Find(listName), ListTablesRow)
        End Function

        ''' <summary>
        ''' Values go in by position, in the constructor's column order ListName, FriendlyNameList,
        ''' Appendable; AddListTablesRow("A", True, False) gives FriendlyNameList True and
        ''' Appendable False, and a duplicate name throws ConstraintException at Rows.Add.
        ''' </summary>
        Public Function AddListTablesRow(listName As String, friendlyNameList As Boolean, appendable As Boolean) As ListTablesRow
            Dim row As ListTablesRow = CType(NewRow(), ListTablesRow)
            row.ItemArray = {listName, friendlyNameList, appendable}
            Rows.Add(row)
            Return row
        End Function

        Public Sub RemoveListTablesRow(row As ListTablesRow)
            ' Rows.Remove takes the row out at once; with no constraint on the relation, List
            ' entries with that ListName stay.
            Rows.Remove(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New ListTablesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ListTablesRow)
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New ListTablesDataTable()
        End Function
    End Class

    Public Class ListTablesRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property ListName As String
            Get
                Return CStr(Value(Me, "ListName"))
            End Get
        End Property
        Public ReadOnly Property FriendlyNameList As Boolean
            Get
                Return CBool(Value(Me, "FriendlyNameList"))
            End Get
        End Property
        Public ReadOnly Property Appendable As Boolean
            Get
                Return CBool(Value(Me, "Appendable"))
            End Get
        End Property
    End Class

    Public Class ListDataTable
        Inherits TypedTableBase(Of ListRow)

        Public Sub New()
            TableName = "List"
            ' ListName has no default, while ListEntry and FriendlyName default to empty strings.
            AddColumn(Me, "ListName", GetType(String), Nothing)
            AddColumn(Me, "ListEntry", GetType(String), "")
            AddColumn(Me, "FriendlyName", GetType(String), "")
        End Sub

        Public ReadOnly Property ListNameColumn As DataColumn
            Get
                Return Columns("ListName")
            End Get
        End Property

        ''' <summary>Adds an entry to the list of the given ListTables row.</summary>
        Public Function AddListRow(parent As ListTablesRow, listEntry As String, friendlyName As String) As ListRow
            ' The parent link is by value: the parent's ListName is copied into the row, in column
            ' order ListName, ListEntry, FriendlyName; parent must not be Nothing, since its
            ' ListName is read first.
            Dim row As ListRow = CType(NewRow(), ListRow)
            row.ItemArray = {parent.ListName, listEntry, friendlyName}
            Rows.Add(row)
            Return row
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New ListRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ListRow)
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New ListDataTable()
        End Function
    End Class

    ''' <summary>
    ''' No typed properties, so values are read through the row indexer by column name: ListName,
    ''' ListEntry or FriendlyName.
    ''' </summary>
    Public Class ListRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class
End Class
