Namespace GalreZa

    ''' <summary>
    ''' Typed DataSet that holds one table, "ReportList", and keeps a typed reference to it in
    ''' tableReportList. Its constructors, Clone and XML reading all end by rebinding that reference
    ''' through InitVars, because the base class rebuilds the Tables collection without knowing
    ''' about the typed field. XmlSchemaProvider points XML serializers at GetTypedDataSetSchema.
    ''' </summary>
    <Global.System.Serializable(), _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"), _
     Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"), _
     Global.System.Xml.Serialization.XmlRootAttribute("ReportList"), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"), _
     Global.System.ComponentModel.ToolboxItem(True), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class ReportList
        Inherits Global.System.Data.DataSet

        ''' <summary>
        ''' Cached typed table, refreshed by InitVars from Tables("ReportList"). It becomes Nothing
        ''' when no table of that name is present, so the ReportList property can return Nothing.
        ''' </summary>
        Private tableReportList As ReportListDataTable

        ''' <summary>
        ''' Backing field for the overridden SchemaSerializationMode. It starts at IncludeSchema, so
        ''' a new set carries its schema along with its data when serialized.
        ''' </summary>
        Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

        ''' <summary>
        ''' BeginInit/EndInit bracket InitClass so the table and its three columns are set up as one
        ''' initialization. The SchemaChanged handlers are attached only after the table is already
        ''' in Tables.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
            Me.BeginInit()
            Me.InitClass()
            Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
            AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Deserialization constructor. The False argument keeps the base from building the schema
        ''' itself, so each branch below must produce the schema before data is loaded.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context, False)
            ' Binary path: the base has already restored the tables. The typed table's own
            ' serialization constructor has already bound its columns, so InitVars(False) only
            ' re-points tableReportList.
            If (Me.IsBinarySerialized(info, context) = True) Then
                Me.InitVars(False)
                Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
                AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
                AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Else
                ' In the XML path the schema travels as a string under the "XmlSchema" key.
                Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(String)))
                ' IncludeSchema: the schema is read into a plain DataSet first, a typed table is
                ' built from its "ReportList" table, the set-level settings are copied over, and
                ' Merge fills in columns and any other tables. Any other mode reads the schema
                ' straight into this set.
                If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
                    Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
                    ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
                    ' A typed table is added only if the schema names a "ReportList" table.
                    ' Otherwise Merge adds whatever tables exist as plain DataTables, and
                    ' tableReportList ends up Nothing.
                    If (Not (ds.Tables("ReportList")) Is Nothing) Then
                        ' The copying constructor brings over only names and settings, not
                        ' columns. The columns arrive through the Merge below, which is why Merge
                        ' must follow this Add.
                        MyBase.Tables.Add(New ReportListDataTable(ds.Tables("ReportList")))
                    End If
                    Me.DataSetName = ds.DataSetName
                    Me.Prefix = ds.Prefix
                    Me.Namespace = ds.Namespace
                    Me.Locale = ds.Locale
                    Me.CaseSensitive = ds.CaseSensitive
                    Me.EnforceConstraints = ds.EnforceConstraints
                    ' preserveChanges False with MissingSchemaAction.Add copies the plain set's
                    ' columns, constraints and any extra tables into this set.
                    Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
                    ' Runs after Merge so that both the cached table and its column fields point
                    ' at the merged columns.
                    Me.InitVars()
                Else
                    Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
                End If
                ' Row data is loaded only now, after the schema is complete; loading it earlier
                ' would find no matching columns.
                Me.GetSerializationData(info, context)
                Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
                AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
                AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
            End If
        End Sub

        ''' <summary>
        ''' Returns the cached table, not a fresh lookup. If the table was removed or never created,
        ''' this returns Nothing.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.ComponentModel.Browsable(False), _
         Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
        Public ReadOnly Property ReportList() As ReportListDataTable
            Get
                Return Me.tableReportList
            End Get
        End Property

        ''' <summary>
        ''' Stores the value in the private field only. Clone copies it explicitly because the base
        ''' clone does not carry this field.
        ''' </summary>
        <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Visible), _
         Global.System.ComponentModel.BrowsableAttribute(True), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
            Get
                Return Me._schemaSerializationMode
            End Get
            Set(ByVal value As Global.System.Data.SchemaSerializationMode)
                Me._schemaSerializationMode = value
            End Set
        End Property

        ''' <summary>
        ''' Shadowed only to hide Tables from designer serialization. It returns the base collection
        ''' unchanged.
        ''' </summary>
        <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
            Get
                Return MyBase.Tables
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
            Get
                Return MyBase.Relations
            End Get
        End Property

        ''' <summary>
        ''' Called by the base when it needs the derived set to build its own schema. It runs the
        ''' same InitClass as the public constructor, inside BeginInit/EndInit.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub InitializeDerivedDataSet()
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' The base clone copies the schema but not this class's private fields. InitVars re-points
        ''' the copy's cached table, and the serialization mode is copied by hand. Rows are not
        ''' copied.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Function Clone() As Global.System.Data.DataSet
            Dim cln As ReportList = CType(MyBase.Clone(), ReportList)
            cln.InitVars()
            cln.SchemaSerializationMode = Me.SchemaSerializationMode
            Return cln
        End Function

        ''' <summary>
        ''' Returning False keeps designers from writing out the Tables and Relations collections.
        ''' The typed structure is rebuilt by InitClass instead.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function ShouldSerializeTables() As Boolean
            Return False
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function ShouldSerializeRelations() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' IXmlSerializable read path. Reset drops the current tables, including the typed one. The
        ''' reader's schema and data are then loaded into a plain set, and the typed table is
        ''' rebuilt and merged as in the deserialization constructor.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
            If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
                Me.Reset()
                Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
                ' Reads schema and rows together from the reader. The rows reach this set only
                ' through the Merge below.
                ds.ReadXml(reader)
                If (Not (ds.Tables("ReportList")) Is Nothing) Then
                    MyBase.Tables.Add(New ReportListDataTable(ds.Tables("ReportList")))
                End If
                Me.DataSetName = ds.DataSetName
                Me.Prefix = ds.Prefix
                Me.Namespace = ds.Namespace
                Me.Locale = ds.Locale
                Me.CaseSensitive = ds.CaseSensitive
                Me.EnforceConstraints = ds.EnforceConstraints
                Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
                Me.InitVars()
            Else
                ' Without an embedded schema the reader's content goes directly into this set.
                ' InitVars then rebinds the cached table in case reading replaced it.
                Me.ReadXml(reader)
                Me.InitVars()
            End If
        End Sub

        ''' <summary>
        ''' Writes this set's schema into memory and parses it back as an XmlSchema object. The
        ''' Nothing encoding leaves the writer on its default.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
            Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
            ' Rewinds the stream. Without this, XmlSchema.Read would start at the end of the
            ' written schema and find nothing.
            stream.Position = 0
            Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
        End Function

        ''' <summary>
        ''' Shorthand that also rebinds the table's column fields.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Overloads Sub InitVars()
            Me.InitVars(True)
        End Sub

        ''' <summary>
        ''' Looks the table up by name. If the name is missing, the field becomes Nothing and the
        ''' table step is skipped. If a table of that name exists but is not a ReportListDataTable,
        ''' CType throws InvalidCastException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Overloads Sub InitVars(ByVal initTable As Boolean)
            Me.tableReportList = CType(MyBase.Tables("ReportList"), ReportListDataTable)
            If (initTable = True) Then
                If (Not (Me.tableReportList) Is Nothing) Then
                    Me.tableReportList.InitVars()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Shared by the public constructor and InitializeDerivedDataSet: sets the set's name,
        ''' namespace and constraint enforcement, then adds one new typed table with its three
        ''' columns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitClass()
            Me.DataSetName = "ReportList"
            Me.Prefix = ""
            Me.Namespace = "http://tempuri.org/ReportList.xsd"
            Me.EnforceConstraints = True
            Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
            Me.tableReportList = New ReportListDataTable()
            MyBase.Tables.Add(Me.tableReportList)
        End Sub

        ''' <summary>
        ''' Keeps designers from serializing the ReportList property.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function ShouldSerializeReportList() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Only removals trigger a rebind. After Tables.Remove("ReportList") the cached field
        ''' becomes Nothing instead of still pointing at the detached table. Adding a table does not
        ''' rebind.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
            If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
                Me.InitVars()
            End If
        End Sub

        ''' <summary>
        ''' Builds a throwaway ReportList on every call, adds its full schema to xs, and returns a
        ''' complex type whose only content is an xs:any in this set's namespace. Validators
        ''' therefore check the element's content against the schema just added.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim ds As ReportList = New ReportList()
            Dim complexType As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            xs.Add(ds.GetSchemaSerializable())
            Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any.Namespace = ds.Namespace
            sequence.Items.Add(any)
            complexType.Particle = sequence
            Return complexType
        End Function

        ''' <summary>
        ''' Signature shared by the table's four typed row events.
        ''' </summary>
        Public Delegate Sub ReportListRowChangeEventHandler(ByVal sender As Object, ByVal e As ReportListRowChangeEvent)

        ''' <summary>
        ''' Typed table with three String columns. Its indexer and row factory return ReportListRow
        ''' objects, and overrides of the base row events re-raise them as typed events.
        ''' </summary>
        <Global.System.Serializable(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"), _
         Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
        Public Class ReportListDataTable
            Inherits Global.System.Data.DataTable
            Implements Global.System.Collections.IEnumerable

            ''' <summary>
            ''' Column references cached by InitClass for new tables and by InitVars for
            ''' deserialized or cloned ones. The row properties read and write through these fields.
            ''' </summary>
            Private columnFileName As Global.System.Data.DataColumn

            Private columnDisplayName As Global.System.Data.DataColumn

            Private columnReportType As Global.System.Data.DataColumn

            ''' <summary>
            ''' The name is set before InitClass so the columns are added to a table already named
            ''' "ReportList".
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub New()
                MyBase.New()
                Me.TableName = "ReportList"
                Me.BeginInit()
                Me.InitClass()
                Me.EndInit()
            End Sub

            ''' <summary>
            ''' Copies only naming and settings from a plain table. CaseSensitive, Locale and
            ''' Namespace are set only where they differ from the source's DataSet; otherwise they
            ''' stay at their defaults. The source must belong to a DataSet, or reading
            ''' table.DataSet fails with NullReferenceException. Columns are not created here.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Friend Sub New(ByVal table As Global.System.Data.DataTable)
                MyBase.New()
                Me.TableName = table.TableName
                If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                    Me.CaseSensitive = table.CaseSensitive
                End If
                ' Locales are compared by culture name. For example, en-US on both the table and
                ' the set leaves Locale unset here.
                If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                    Me.Locale = table.Locale
                End If
                If (table.Namespace <> table.DataSet.Namespace) Then
                    Me.Namespace = table.Namespace
                End If
                Me.Prefix = table.Prefix
                Me.MinimumCapacity = table.MinimumCapacity
            End Sub

            ''' <summary>
            ''' The base restores columns and rows by name. InitVars then binds the three column
            ''' fields to those restored columns.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
                MyBase.New(info, context)
                Me.InitVars()
            End Sub

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public ReadOnly Property FileNameColumn() As Global.System.Data.DataColumn
                Get
                    Return Me.columnFileName
                End Get
            End Property

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public ReadOnly Property DisplayNameColumn() As Global.System.Data.DataColumn
                Get
                    Return Me.columnDisplayName
                End Get
            End Property

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public ReadOnly Property ReportTypeColumn() As Global.System.Data.DataColumn
                Get
                    Return Me.columnReportType
                End Get
            End Property

            ''' <summary>
            ''' Counts every entry in Rows, which includes rows marked Deleted until changes are
            ''' accepted.
            ''' </summary>
            <Global.System.ComponentModel.Browsable(False), _
             Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public ReadOnly Property Count() As Integer
                Get
                    Return Me.Rows.Count
                End Get
            End Property

            ''' <summary>
            ''' Casts are always valid because NewRowFromBuilder creates only ReportListRow. An
            ''' index outside 0 to Count-1 throws from the Rows collection.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Default Public ReadOnly Property Item(ByVal index As Integer) As ReportListRow
                Get
                    Return CType(Me.Rows(index), ReportListRow)
                End Get
            End Property

            Public Event ReportListRowChanging As ReportListRowChangeEventHandler

            Public Event ReportListRowChanged As ReportListRowChangeEventHandler

            Public Event ReportListRowDeleting As ReportListRowChangeEventHandler

            Public Event ReportListRowDeleted As ReportListRowChangeEventHandler

            ''' <summary>
            ''' The row must come from this table's NewReportListRow. Rows.Add rejects a row that
            ''' already belongs to a table.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Overloads Sub AddReportListRow(ByVal row As ReportListRow)
                Me.Rows.Add(row)
            End Sub

            ''' <summary>
            ''' Values are assigned by position in the column order set by InitClass. For example,
            ''' ("a.rpt", "Sales", "Pdf") gives FileName "a.rpt", DisplayName "Sales" and ReportType
            ''' "Pdf". With no key or unique constraint, duplicate file names are accepted.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Overloads Function AddReportListRow(ByVal FileName As String, ByVal DisplayName As String, ByVal ReportType As String) As ReportListRow
                Dim rowReportListRow As ReportListRow = CType(Me.NewRow(), ReportListRow)
                Dim columnValuesArray() As Object = New Object() {FileName, DisplayName, ReportType}
                rowReportListRow.ItemArray = columnValuesArray
                Me.Rows.Add(rowReportListRow)
                Return rowReportListRow
            End Function

            ''' <summary>
            ''' Enumerates Rows directly, so items come out typed as Object, and rows marked Deleted
            ''' are included.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
                Return Me.Rows.GetEnumerator()
            End Function

            ''' <summary>
            ''' The base clone obtains an empty typed instance through CreateInstance and copies the
            ''' columns. InitVars then binds the copy's column fields, which the base leaves unset.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Overrides Function Clone() As Global.System.Data.DataTable
                Dim cln As ReportListDataTable = CType(MyBase.Clone(), ReportListDataTable)
                cln.InitVars()
                Return cln
            End Function

            ''' <summary>
            ''' Ensures base operations that create a new table of this kind produce a
            ''' ReportListDataTable rather than a plain DataTable.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
                Return New ReportListDataTable()
            End Function

            ''' <summary>
            ''' Binds the fields by column name. A missing column leaves its field Nothing, and the
            ''' matching row property then fails.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Friend Sub InitVars()
                Me.columnFileName = MyBase.Columns("FileName")
                Me.columnDisplayName = MyBase.Columns("DisplayName")
                Me.columnReportType = MyBase.Columns("ReportType")
            End Sub

            ''' <summary>
            ''' Creates three nullable String columns mapped as XML elements, in this order. The
            ''' order fixes the ItemArray positions that AddReportListRow relies on.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Private Sub InitClass()
                Me.columnFileName = New Global.System.Data.DataColumn("FileName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnFileName)
                Me.columnDisplayName = New Global.System.Data.DataColumn("DisplayName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnDisplayName)
                Me.columnReportType = New Global.System.Data.DataColumn("ReportType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnReportType)
            End Sub

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Function NewReportListRow() As ReportListRow
                Return CType(Me.NewRow(), ReportListRow)
            End Function

            ''' <summary>
            ''' The base calls this from NewRow, so every row created in this table is a
            ''' ReportListRow.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
                Return New ReportListRow(builder)
            End Function

            ''' <summary>
            ''' Tells the base which row type to use when it builds row arrays.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Protected Overrides Function GetRowType() As Global.System.Type
                Return GetType(ReportListRow)
            End Function

            ''' <summary>
            ''' The base RowChanged handlers run first, then the typed event. e.Action tells
            ''' handlers whether the row was added, changed, committed or rolled back.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
                MyBase.OnRowChanged(e)
                RaiseEvent ReportListRowChanged(Me, New ReportListRowChangeEvent(CType(e.Row, ReportListRow), e.Action))
            End Sub

            ''' <summary>
            ''' Raised before the change is applied. An exception thrown by a handler propagates out
            ''' and stops the change.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
                MyBase.OnRowChanging(e)
                RaiseEvent ReportListRowChanging(Me, New ReportListRowChangeEvent(CType(e.Row, ReportListRow), e.Action))
            End Sub

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
                MyBase.OnRowDeleted(e)
                RaiseEvent ReportListRowDeleted(Me, New ReportListRowChangeEvent(CType(e.Row, ReportListRow), e.Action))
            End Sub

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
                MyBase.OnRowDeleting(e)
                RaiseEvent ReportListRowDeleting(Me, New ReportListRowChangeEvent(CType(e.Row, ReportListRow), e.Action))
            End Sub

            ''' <summary>
            ''' Rows.Remove takes the row out at once instead of marking it Deleted. A later
            ''' RejectChanges cannot restore it.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub RemoveReportListRow(ByVal row As ReportListRow)
                Me.Rows.Remove(row)
            End Sub

            ''' <summary>
            ''' Adds the full DataSet schema to xs, then describes the table element as an optional
            ''' inline schema followed by one required diffgram element, plus fixed namespace and
            ''' tableTypeName attributes.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
                Dim complexType As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
                Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
                Dim ds As ReportList = New ReportList()
                xs.Add(ds.GetSchemaSerializable())
                Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
                any1.Namespace = "http://www.w3.org/2001/XMLSchema"
                ' MinOccurs 0 with an unbounded MaxOccurs means the inline schema may be absent or
                ' repeated. Lax processing validates it only where a definition is known.
                any1.MinOccurs = New Decimal(0)
                any1.MaxOccurs = Decimal.MaxValue
                any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
                sequence.Items.Add(any1)
                Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
                ' MaxOccurs stays at its default of 1, so exactly one diffgram element is
                ' expected.
                any2.MinOccurs = New Decimal(1)
                any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
                sequence.Items.Add(any2)
                Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
                attribute1.Name = "namespace"
                attribute1.FixedValue = ds.Namespace
                complexType.Attributes.Add(attribute1)
                Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
                attribute2.Name = "tableTypeName"
                attribute2.FixedValue = "ReportListDataTable"
                complexType.Attributes.Add(attribute2)
                complexType.Particle = sequence
                Return complexType
            End Function
        End Class

        ''' <summary>
        ''' Typed row whose properties read and write through the owning table's column fields.
        ''' </summary>
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")> _
        Public Class ReportListRow
            Inherits Global.System.Data.DataRow

            ''' <summary>
            ''' Owning table, captured once when the builder creates the row.
            ''' </summary>
            Private tableReportList As ReportListDataTable

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
                MyBase.New(rb)
                Me.tableReportList = CType(Me.Table, ReportListDataTable)
            End Sub

            ''' <summary>
            ''' A DBNull value makes CStr throw InvalidCastException, which is rethrown as
            ''' StrongTypingException. Check IsFileNameNull before reading a value that may be
            ''' empty.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Property FileName() As String
                Get
                    Try
                        Return CStr(Me(Me.tableReportList.FileNameColumn))
                    Catch e As Global.System.InvalidCastException
                        Throw New Global.System.Data.StrongTypingException("The value for column 'FileName' in table 'ReportList' is DBNull.", e)
                    End Try
                End Get
                Set(ByVal value As String)
                    Me(Me.tableReportList.FileNameColumn) = value
                End Set
            End Property

            ''' <summary>
            ''' Same DBNull rule as FileName; check IsDisplayNameNull first.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Property DisplayName() As String
                Get
                    Try
                        Return CStr(Me(Me.tableReportList.DisplayNameColumn))
                    Catch e As Global.System.InvalidCastException
                        Throw New Global.System.Data.StrongTypingException("The value for column 'DisplayName' in table 'ReportList' is DBNull.", e)
                    End Try
                End Get
                Set(ByVal value As String)
                    Me(Me.tableReportList.DisplayNameColumn) = value
                End Set
            End Property

            ''' <summary>
            ''' Same DBNull rule as FileName; check IsReportTypeNull first.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Property ReportType() As String
                Get
                    Try
                        Return CStr(Me(Me.tableReportList.ReportTypeColumn))
                    Catch e As Global.System.InvalidCastException
                        Throw New Global.System.Data.StrongTypingException("The value for column 'ReportType' in table 'ReportList' is DBNull.", e)
                    End Try
                End Get
                Set(ByVal value As String)
                    Me(Me.tableReportList.ReportTypeColumn) = value
                End Set
            End Property

            ''' <summary>
            ''' The Is/Set null pairs let callers test for or store DBNull without going through the
            ''' throwing getters.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Function IsFileNameNull() As Boolean
                Return Me.IsNull(Me.tableReportList.FileNameColumn)
            End Function

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub SetFileNameNull()
                ' Stores DBNull directly, so a later FileName read throws until a value is
                ' assigned again.
                Me(Me.tableReportList.FileNameColumn) = Global.System.Convert.DBNull
            End Sub

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Function IsDisplayNameNull() As Boolean
                Return Me.IsNull(Me.tableReportList.DisplayNameColumn)
            End Function

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub SetDisplayNameNull()
                Me(Me.tableReportList.DisplayNameColumn) = Global.System.Convert.DBNull
            End Sub

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Function IsReportTypeNull() As Boolean
                Return Me.IsNull(Me.tableReportList.ReportTypeColumn)
            End Function

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub SetReportTypeNull()
                Me(Me.tableReportList.ReportTypeColumn) = Global.System.Convert.DBNull
            End Sub
        End Class

        ''' <summary>
        ''' Carries the row and the action for the table's four typed row events.
        ''' </summary>
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")> _
        Public Class ReportListRowChangeEvent
            Inherits Global.System.EventArgs

            Private eventRow As ReportListRow

            ''' <summary>
            ''' Copied from the base event's Action, for example Add, Change or Delete.
            ''' </summary>
            Private eventAction As Global.System.Data.DataRowAction

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub New(ByVal row As ReportListRow, ByVal action As Global.System.Data.DataRowAction)
                MyBase.New()
                Me.eventRow = row
                Me.eventAction = action
            End Sub

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public ReadOnly Property Row() As ReportListRow
                Get
                    Return Me.eventRow
                End Get
            End Property

            <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public ReadOnly Property Action() As Global.System.Data.DataRowAction
                Get
                    Return Me.eventAction
                End Get
            End Property
        End Class
    End Class

End Namespace
