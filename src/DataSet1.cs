  /*
   * Defines a strongly typed DataSet holding a single "users" table whose rows expose email, id,
   * intro, name, submit_date and tel as typed properties. DataSet1 owns the table and keeps its
   * tableusers field pointing at whatever table is currently named "users", rebinding after clone,
   * XML load, deserialization and table removal. usersDataTable builds the columns, makes id an
   * auto-incrementing primary key, creates usersRow instances for new rows, and re-raises row
   * events as typed events. usersRow reads and writes cells through the column fields cached on
   * its table. Because those cached fields are looked up by column name, InitVars must run
   * whenever the underlying columns or tables are replaced.
   */
  using System;
  using System.Collections;
  using System.ComponentModel;
  using System.Data;
  using System.Diagnostics;
  using System.Globalization;
  using System.IO;
  using System.Runtime.CompilerServices;
  using System.Runtime.Serialization;
  using System.Xml;
  using System.Xml.Schema;

  namespace WebApplication2 {
      /// <summary>
      /// Typed container whose only table is "users"; the typed accessors depend on tableusers and
      /// the table's column fields staying in step with the Tables collection.
      /// </summary>
      [Serializable, DesignerCategory("code"), ToolboxItem(true),
       DebuggerStepThrough]
      public class DataSet1 : DataSet {
          /// <summary>
          /// Cached reference to the "users" table, set by InitClass or InitVars; it can be null if
          /// that table is removed or was absent from loaded XML.
          /// </summary>
          private DataSet1.usersDataTable tableusers;

          /// <summary>
          /// Builds the schema from code, then listens to table and relation changes so the cached
          /// table reference is refreshed on removal.
          /// </summary>
          public DataSet1() {
              this.InitClass();
              // One handler serves both collections; SchemaChanged only reacts to removals.
              CollectionChangeEventHandler handler =
                  new CollectionChangeEventHandler(this.SchemaChanged);
              this.Tables.CollectionChanged += handler;
              this.Relations.CollectionChanged += handler;
          }

          /// <summary>
          /// Deserialization path: if a schema string was stored, the typed table is rebuilt from
          /// it, otherwise the default schema is built as in the public constructor.
          /// </summary>
          protected DataSet1(SerializationInfo info, StreamingContext context) {
              CollectionChangeEventHandler handler;
              // GetValue throws if the "XmlSchema" entry is absent, so the null branch only covers
              // an entry stored as null.
              string s = (string)info.GetValue(
                  "XmlSchema", typeof(string));
              if (s != null) {
                  // The schema is first read into a plain DataSet so the "users" table can be
                  // recreated as a usersDataTable instead of a plain DataTable.
                  DataSet set = new DataSet();
                  set.ReadXmlSchema(
                      new XmlTextReader(new StringReader(s)));
                  // If the schema has no "users" table, none is added and tableusers stays null
                  // after InitVars.
                  if (set.Tables["users"] != null) {
                      this.Tables.Add(new DataSet1.usersDataTable(set.Tables["users"]));
                  }
                  // Set-level settings are copied before Merge so the merged schema lands in a set
                  // with matching name, namespace, locale and case rules.
                  this.DataSetName = set.DataSetName;
                  this.Prefix = set.Prefix;
                  this.Namespace = set.Namespace;
                  this.Locale = set.Locale;
                  this.CaseSensitive = set.CaseSensitive;
                  this.EnforceConstraints = set.EnforceConstraints;
                  // Merge with MissingSchemaAction.Add adds the columns from the schema into the
                  // typed table, which its copy constructor left without columns.
                  this.Merge(
                      set, false, MissingSchemaAction.Add);
                  // Must come after Merge: only then do the "users" table and its named columns
                  // exist for the cached fields to bind to.
                  this.InitVars();
              }
              else {
                  // No stored schema, so the columns are built in code.
                  this.InitClass();
              }
              // Loads the serialized content into the schema prepared above, so the schema has to
              // be in place first.
              this.GetSerializationData(info, context);
              handler = new CollectionChangeEventHandler(this.SchemaChanged);
              this.Tables.CollectionChanged += handler;
              this.Relations.CollectionChanged += handler;
          }

          /// <summary>
          /// Typed access to the "users" table; hidden from designers and the property grid.
          /// </summary>
          [Browsable(false),
           DesignerSerializationVisibility(
               DesignerSerializationVisibility.Hidden)]
          public DataSet1.usersDataTable users
          {
              get {
                  return this.tableusers;
              }
          }

          /// <summary>
          /// After the base copy, InitVars points the typed fields at the clone's own "users" table
          /// and columns rather than leaving them unset.
          /// </summary>
          public override DataSet Clone() {
              DataSet1 set1 = (DataSet1)base.Clone();
              set1.InitVars();
              return set1;
          }

          /// <summary>
          /// Returning false keeps Tables out of designer serialization.
          /// </summary>
          protected override bool ShouldSerializeTables() {
              return false;
          }

          /// <summary>
          /// Same as ShouldSerializeTables, for the Relations collection.
          /// </summary>
          protected override bool ShouldSerializeRelations() {
              return false;
          }

          /// <summary>
          /// XML load path, following the same steps as the deserialization constructor: clear,
          /// read into a plain DataSet, add a typed "users" table, copy settings, merge, rebind.
          /// </summary>
          protected override void ReadXmlSerializable(XmlReader reader) {
              // Reset clears existing tables so the typed table added below does not collide with
              // the one already named "users".
              this.Reset();
              DataSet set = new DataSet();
              set.ReadXml(reader);
              // A document without a "users" table leaves the set without one, and tableusers
              // becomes null.
              if (set.Tables["users"] != null) {
                  this.Tables.Add(new DataSet1.usersDataTable(set.Tables["users"]));
              }
              this.DataSetName = set.DataSetName;
              this.Prefix = set.Prefix;
              this.Namespace = set.Namespace;
              this.Locale = set.Locale;
              this.CaseSensitive = set.CaseSensitive;
              this.EnforceConstraints = set.EnforceConstraints;
              // Brings in both the columns and the rows read from the XML; InitVars afterwards
              // binds the typed fields to them.
              this.Merge(set, false, MissingSchemaAction.Add);
              this.InitVars();
          }

          /// <summary>
          /// Produces the schema as an XmlSchema object by writing the set's schema to memory and
          /// parsing it back.
          /// </summary>
          protected override XmlSchema GetSchemaSerializable() {
              MemoryStream stream = new MemoryStream();
              this.WriteXmlSchema(
                  new XmlTextWriter(stream, null));
              // Rewinds to the start; without this the reader would begin at the end of the
              // written schema and find nothing.
              stream.Position = 0L;
              return XmlSchema.Read(
                  new XmlTextReader(stream), null);
          }
          /// <summary>
          /// Rebinds tableusers by name and, when the table exists, has it rebind its column
          /// fields; called after any step that replaces tables or columns.
          /// </summary>
          internal void InitVars() {
              // The cast assumes any table named "users" is a usersDataTable; a missing table
              // gives null.
              this.tableusers =
                  (usersDataTable)this.Tables["users"];
              if (this.tableusers != null) {
                  this.tableusers.InitVars();
              }
          }

          /// <summary>
          /// Code-built default schema: set-level settings plus one new usersDataTable whose
          /// InitClass creates the columns.
          /// </summary>
          private void InitClass() {
              this.DataSetName = "DataSet1";
              this.Prefix = "";
              this.Namespace =
                  "http://www.tempuri.org/DataSet1.xsd";
              // Locale is fixed to the zh-CN culture, which affects culture-dependent comparisons
              // and sorting in the set.
              this.Locale = new
                  CultureInfo("zh-CN");
              this.CaseSensitive = false;
              this.EnforceConstraints = true;
              // The table's own InitClass runs here, so its columns and primary key exist before
              // it is added.
              this.tableusers = new
                  DataSet1.usersDataTable();
              this.Tables.Add(this.tableusers);
          }

          /// <summary>
          /// Returning false keeps the users property out of designer serialization, as
          /// ShouldSerializeTables does for the collection.
          /// </summary>
          private bool ShouldSerializeusers() {
              return false;
          }

          /// <summary>
          /// Fires on Tables or Relations changes; on a removal InitVars re-looks-up "users", so
          /// tableusers becomes null if that table was removed.
          /// </summary>
          private void SchemaChanged(object sender,
              CollectionChangeEventArgs e) {
              if (e.Action ==
                  CollectionChangeAction.Remove) {
                  this.InitVars();
              }
          }

          /// <summary>
          /// Typed table for users; each column has a cached DataColumn field used by usersRow for
          /// cell access.
          /// </summary>
          [DebuggerStepThrough]
      public class usersDataTable : DataTable, IEnumerable {
              /// <summary>
              /// Backing delegates for the four typed row events, invoked by the OnRow* overrides
              /// below.
              /// </summary>
              private usersRowChangeEventHandler usersRowChangingEvent;

              private usersRowChangeEventHandler usersRowDeletingEvent;

              private usersRowChangeEventHandler usersRowDeletedEvent;

              private usersRowChangeEventHandler usersRowChangedEvent;

              /// <summary>
              /// Cached column references, filled by InitClass or, after cloning or merging, by
              /// InitVars via lookup by name.
              /// </summary>
              private DataColumn columnemail;

              private DataColumn columnid;

              private DataColumn columnintro;

              private DataColumn columnname;

              private DataColumn columnsubmit_date;

              private DataColumn columntel;

              /// <summary>
              /// Default constructor: names the table "users" and builds its columns and key; also
              /// used by CreateInstance.
              /// </summary>
              internal usersDataTable()
                  : base("users") {
                  this.InitClass();
              }

              /// <summary>
              /// Copy constructor used while loading: copies table-level settings only; the columns
              /// arrive later through Merge, and the column fields stay null until InitVars runs.
              /// </summary>
              internal usersDataTable(DataTable table)
                  : base(table.TableName) {
                  // Case sensitivity, locale and namespace are set only when they differ from the
                  // source set's values; otherwise the table takes them from the set it joins. The
                  // source table must belong to a DataSet.
                  if (table.CaseSensitive !=
                      table.DataSet.CaseSensitive) {
                      this.CaseSensitive =
                          table.CaseSensitive;
                  }
                  if (table.Locale.ToString() !=
                      table.DataSet.Locale.ToString()) {
                      this.Locale = table.Locale;
                  }
                  if (table.Namespace !=
                      table.DataSet.Namespace) {
                      this.Namespace = table.Namespace;
                  }
                  // Prefix, MinimumCapacity and DisplayExpression are always copied.
                  this.Prefix = table.Prefix;
                  this.MinimumCapacity =
                      table.MinimumCapacity;
                  this.DisplayExpression =
                      table.DisplayExpression;
              }

              /// <summary>
              /// Same as Rows.Count, so it includes rows marked Deleted until changes are accepted.
              /// </summary>
              [Browsable(false)]
              public int Count {
                  get {
                      return this.Rows.Count;
                  }
              }

              /// <summary>
              /// Internal column accessors used by usersRow to address cells without looking up
              /// names.
              /// </summary>
              internal DataColumn emailColumn {
                  get {
                      return this.columnemail;
                  }
              }

              internal DataColumn idColumn {
                  get {
                      return this.columnid;
                  }
              }

              internal DataColumn introColumn {
                  get {
                      return this.columnintro;
                  }
              }

              internal DataColumn nameColumn {
                  get {
                      return this.columnname;
                  }
              }

              internal DataColumn submit_dateColumn {
                  get {
                      return this.columnsubmit_date;
                  }
              }

              internal DataColumn telColumn {
                  get {
                      return this.columntel;
                  }
              }

              /// <summary>
              /// Index-based typed access; an index from 0 to Count - 1 is valid, and any other
              /// index makes the row collection throw.
              /// </summary>
              public DataSet1.usersRow this[int index] {
                  get {
                      return (usersRow)this.Rows[index];
                  }
              }

              /// <summary>
              /// The add and remove accessors of each typed event are synchronized on the table
              /// instance, so subscriptions from several threads do not lose handlers.
              /// </summary>
              public event usersRowChangeEventHandler usersRowDeleting {
                  [MethodImpl(MethodImplOptions.Synchronized)]
                  add {
                      this.usersRowDeletingEvent +=
                          value;
                  }
                  [MethodImpl(MethodImplOptions.Synchronized)]
                  remove {
                      this.usersRowDeletingEvent -=
                          value;
                  }
              }

              public event usersRowChangeEventHandler usersRowChanged {
                  [MethodImpl(MethodImplOptions.Synchronized)]
                  add {
                      this.usersRowChangedEvent +=
                          value;
                  }
                  [MethodImpl(MethodImplOptions.Synchronized)]
                  remove {
                      this.usersRowChangedEvent -=
                          value;
                  }
              }

              public event usersRowChangeEventHandler usersRowDeleted {
                  [MethodImpl(MethodImplOptions.Synchronized)]
                  add {
                      this.usersRowDeletedEvent +=
                          value;
                  }
                  [MethodImpl(MethodImplOptions.Synchronized)]
                  remove {
                      this.usersRowDeletedEvent -=
                          value;
                  }
              }

              public event usersRowChangeEventHandler usersRowChanging {
                  [MethodImpl(MethodImplOptions.Synchronized)]
                  add {
                      this.usersRowChangingEvent +=
                          value;
                  }
                  [MethodImpl(MethodImplOptions.Synchronized)]
                  remove {
                      this.usersRowChangingEvent -=
                          value;
                  }
              }

              /// <summary>
              /// Adds a row already built with NewusersRow; a duplicate id violates the primary key
              /// and Rows.Add throws.
              /// </summary>
              public void AddusersRow(usersRow row) {
                  this.Rows.Add(row);
              }

              /// <summary>
              /// Builds and adds a row in one call; the parameters omit id because the
              /// auto-increment column supplies it.
              /// </summary>
              public usersRow AddusersRow(
                  string email, string intro, string name,
                  DateTime submit_date, string tel) {
                  usersRow row = (usersRow)this.NewRow();
                  // Array order must match column order (email, id, intro, name, submit_date,
                  // tel), not parameter order; the null in the id slot leaves the value to
                  // auto-increment, so AddusersRow("a", "b", "c", d, "e") puts "b" in intro and
                  // gives id the next number.
                  row.ItemArray =
                      new object[] { email, null, intro,
                                     name, submit_date,
                                     tel };
                  this.Rows.Add(row);
                  return row;
              }

              /// <summary>
              /// Looks up by primary key, which exists because InitClass marks the id constraint as
              /// primary; an unknown id returns null.
              /// </summary>
              public usersRow FindByid(int id) {
                  return
                      (usersRow)this.Rows.Find(new object[] { id });
              }

              /// <summary>
              /// Enumerates the underlying rows; each item can be cast to usersRow.
              /// </summary>
              public IEnumerator GetEnumerator() {
                  return this.Rows.GetEnumerator();
              }

              /// <summary>
              /// InitVars rebinds the column fields to the clone's own columns by name, so the
              /// clone does not keep references into the source table.
              /// </summary>
              public override DataTable Clone() {
                  usersDataTable table1 =
                      (usersDataTable)base.Clone();
                  table1.InitVars();
                  return table1;
              }

              /// <summary>
              /// Makes base cloning and copying produce a usersDataTable rather than a plain
              /// DataTable.
              /// </summary>
              protected override DataTable CreateInstance() {
                  return
                      new usersDataTable();
              }

              /// <summary>
              /// Binds each column field by name; a name missing from Columns leaves that field
              /// null, and typed row access through it then fails.
              /// </summary>
              internal void InitVars() {
                  this.columnemail = base.Columns[
                      "email"];
                  this.columnid = base.Columns[
                      "id"];
                  this.columnintro = base.Columns[
                      "intro"];
                  this.columnname = base.Columns[
                      "name"];
                  this.columnsubmit_date = base.Columns[
                      "submit_date"];
                  this.columntel = base.Columns[
                      "tel"];
              }

              /// <summary>
              /// Creates the six columns in fixed order, which AddusersRow's ItemArray relies on,
              /// then sets up the id key.
              /// </summary>
              private void InitClass() {
                  this.columnemail =
                      new DataColumn(
                          "email", typeof(string), null,
                          MappingType.Element);
                  base.Columns.Add(this.columnemail);
                  this.columnid =
                      new DataColumn(
                          "id", typeof(int), null,
                          MappingType.Element);
                  base.Columns.Add(this.columnid);
                  this.columnintro =
                      new DataColumn(
                          "intro", typeof(string), null,
                          MappingType.Element);
                  base.Columns.Add(this.columnintro);
                  this.columnname =
                      new DataColumn(
                          "name", typeof(string), null,
                          MappingType.Element);
                  base.Columns.Add(this.columnname);
                  this.columnsubmit_date =
                      new DataColumn(
                          "submit_date", typeof(DateTime),
                          null, MappingType.Element);
                  base.Columns.Add(
                      this.columnsubmit_date);
                  this.columntel =
                      new DataColumn(
                          "tel", typeof(string), null,
                          MappingType.Element);
                  base.Columns.Add(this.columntel);
                  // The final true makes this constraint the table's primary key on id, which
                  // FindByid requires.
                  this.Constraints.Add(new
                      UniqueConstraint(
                          "Constraint1",
                          new DataColumn[] { this.columnid},
                          true));
                  // id is generated, required and unique; new rows get the next value from the
                  // column's seed and step.
                  this.columnid.AutoIncrement = true;
                  this.columnid.AllowDBNull = false;
                  this.columnid.Unique = true;
              }

              /// <summary>
              /// NewRow goes through NewRowFromBuilder, so the cast to usersRow always holds; the
              /// row is not yet in the table.
              /// </summary>
              public usersRow NewusersRow() {
                  return
                      (usersRow)this.NewRow();
              }

              /// <summary>
              /// Hook through which every new row of this table becomes a usersRow.
              /// </summary>
              protected override DataRow NewRowFromBuilder(
                  DataRowBuilder builder) {
                  return
                      new usersRow(builder);
              }

              /// <summary>
              /// Tells the base table which row type to use when it creates arrays of rows.
              /// </summary>
              protected override Type GetRowType() {
                  return typeof(usersRow);
              }

              /// <summary>
              /// Each OnRow* override runs the base first, so untyped RowChanged-style handlers
              /// fire before the typed event; the cast is valid because every row here is a
              /// usersRow.
              /// </summary>
              protected override void OnRowChanged(
                  DataRowChangeEventArgs e) {
                  base.OnRowChanged(e);
                  if (this.usersRowChangedEvent != null) {
                      this.usersRowChangedEvent(
                          this, new usersRowChangeEvent((usersRow)
                              e.Row, e.Action));
                  }
              }

              protected override void OnRowChanging(
                  DataRowChangeEventArgs e) {
                  base.OnRowChanging(e);
                  if (this.usersRowChangingEvent != null) {
                      this.usersRowChangingEvent(
                          this, new usersRowChangeEvent((usersRow)
                              e.Row, e.Action));
                  }
              }

              protected override void OnRowDeleted(
                  DataRowChangeEventArgs e) {
                  base.OnRowDeleted(e);
                  if (this.usersRowDeletedEvent != null) {
                      this.usersRowDeletedEvent(
                          this, new usersRowChangeEvent((usersRow)
                              e.Row, e.Action));
                  }
              }

              protected override void OnRowDeleting(
                  DataRowChangeEventArgs e) {
                  base.OnRowDeleting(e);
                  if (this.usersRowDeletingEvent != null) {
                      this.usersRowDeletingEvent(
                          this, new usersRowChangeEvent((usersRow)
                              e.Row, e.Action));
                  }
              }

              /// <summary>
              /// Rows.Remove takes the row out of the collection at once rather than leaving it
              /// marked Deleted, so a later update has no deletion to send.
              /// </summary>
              public void RemoveusersRow(usersRow row) {
                  this.Rows.Remove(row);
              }
          }
          /// <summary>
          /// Typed row: each property casts the matching cell, and each string or date property has
          /// Is…Null and Set…Null helpers for DBNull.
          /// </summary>
          [DebuggerStepThrough]
      public class usersRow : DataRow {
              /// <summary>
              /// Owning table, cached so properties can reach its column fields.
              /// </summary>
              private usersDataTable tableusers;

              /// <summary>
              /// Built only through the table's NewRowFromBuilder, so base.Table is always a
              /// usersDataTable.
              /// </summary>
              internal usersRow(DataRowBuilder rb)
                  : base(rb) {
                  this.tableusers =
                      (usersDataTable)base.Table;
              }

              public string email
              {
                  get {
                      // Reading a DBNull cell makes the cast throw InvalidCastException,
                      // which is rethrown as StrongTypingException. Callers should check
                      // IsemailNull first.
                      try {
                          return
                              (string)this[this.tableusers.emailColumn];
                      }
                      catch (InvalidCastException exception) {
                          throw new StrongTypingException(
                              "无法获取值，因为它是 DBNull。",
                              exception);
                      }
                  }
                  set {
                      this[
                          this.tableusers.emailColumn] = value;
                  }
              }

              /// <summary>
              /// Unlike the other getters, there is no StrongTypingException wrapping; the column
              /// disallows nulls, and any non-int value still makes the cast throw
              /// InvalidCastException.
              /// </summary>
              public int id {
                  get {
                      return
                          (int)this[this.tableusers.idColumn];
                  }
                  set {
                      this[
                          this.tableusers.idColumn] = value;
                  }
              }

              public string intro {
                  get {
                      try {
                          return
                              (string)this[this.tableusers.introColumn];
                      }
                      catch (InvalidCastException exception) {
                          throw new StrongTypingException(
                              "无法获取值，因为它是 DBNull。",
                              exception);
                      }
                  }
                  set {
                      this[
                          this.tableusers.introColumn] =
                          value;
                  }
              }

              public string name {
                  get {
                      try {
                          return
                              (string)this[this.tableusers.nameColumn];
                      }
                      catch (InvalidCastException exception) {
                          throw new StrongTypingException(
                              "无法获取值，因为它是 DBNull。",
                              exception);
                      }
                  }
                  set {
                      this[
                          this.tableusers.nameColumn] = value;
                  }
              }

              public DateTime submit_date {
                  get {
                      try {
                          // The cast raises InvalidCastException on DBNull, which is turned into
                          // StrongTypingException as for the string columns.
                          return
                              (DateTime)this[this.tableusers.submit_dateColumn];
                      }
                      catch (InvalidCastException exception) {
                          throw new StrongTypingException(
                              "无法获取值，因为它是 DBNull。",
                              exception);
                      }
                  }
                  set {
                      this[
                          this.tableusers.submit_dateColumn] =
                          value;
                  }
              }

              public string tel {
                  get {
                      try {
                          return
                              (string)this[this.tableusers.telColumn];
                      }
                      catch (InvalidCastException exception) {
                          throw new StrongTypingException(
                              "无法获取值，因为它是 DBNull。",
                              exception);
                      }
                  }
                  set {
                      this[
                          this.tableusers.telColumn] = value;
                  }
              }

              /// <summary>
              /// Lets callers test for DBNull before reading email, so the getter never reaches its
              /// exception path.
              /// </summary>
              public bool IsemailNull() {
                  return
                      this.IsNull(
                          this.tableusers.emailColumn);
              }

              /// <summary>
              /// Stores DBNull in the cell; the same pattern repeats for intro, name, submit_date
              /// and tel.
              /// </summary>
              public void SetemailNull() {
                  this[
                      this.tableusers.emailColumn] =
                      Convert.DBNull;
              }

              public bool IsintroNull() {
                  return
                      this.IsNull(
                          this.tableusers.introColumn);
              }

              public void SetintroNull() {
                  this[
                      this.tableusers.introColumn] =
                      Convert.DBNull;
              }

              public bool IsnameNull() {
                  return
                      this.IsNull(
                          this.tableusers.nameColumn);
              }

              public void SetnameNull() {
                  this[
                      this.tableusers.nameColumn] =
                      Convert.DBNull;
              }

              public bool Issubmit_dateNull() {
                  return
                      this.IsNull(
                          this.tableusers.submit_dateColumn);
              }

              public void Setsubmit_dateNull() {
                  this[
                      this.tableusers.submit_dateColumn] =
                      Convert.DBNull;
              }

              public bool IstelNull() {
                  return
                      this.IsNull(
                          this.tableusers.telColumn);
              }

              public void SettelNull() {
                  this[
                      this.tableusers.telColumn] =
                      Convert.DBNull;
              }
          }

          /// <summary>
          /// Handler signature for the typed row events, carrying a usersRowChangeEvent instead of
          /// DataRowChangeEventArgs.
          /// </summary>
          public delegate void
              usersRowChangeEventHandler(object sender,
                  usersRowChangeEvent e);

          /// <summary>
          /// Event arguments holding the affected usersRow and the action reported by the base
          /// event, both fixed at construction.
          /// </summary>
          [DebuggerStepThrough]
      public class usersRowChangeEvent : EventArgs {
              private usersRow eventRow;

              private DataRowAction eventAction;

              public usersRowChangeEvent(usersRow row, DataRowAction action) {
                  this.eventRow =
                      row;
                  this.eventAction =
                      action;
              }

              public usersRow Row
              {
                  get {
                      return this.eventRow;
                  }
              }

              public DataRowAction Action
              {
                  get {
                      return
                          this.eventAction;
                  }
              }
          }
      }
  }
