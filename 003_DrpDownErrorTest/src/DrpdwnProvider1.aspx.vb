' Builds an Infragistics WebDataGrid at run time from a small in-memory column description, gives
' its two text columns drop-down editors filled with 200 items each, and binds two sample rows.
' Page_Load calls LoadGridWithPreloadCondition, which takes the description from
' CreateDataSetForColumn and passes it to createWebGrid. That method first empties the grid
' through ClearWebDataGridEditorProviders, then adds bound columns, editor providers, editing
' settings and hidden bookkeeping columns. It binds a DataTable that it also stores in Session
' under "DsInputData" for ReloadWebDataGrid. PopulateProvider1 supplies each drop-down's list, and
' two generic helpers turn lists into DataTables.
Imports System.Reflection
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports Infragistics.Web.UI.GridControls
Imports Infragistics.Web.UI
Imports Infragistics.Web.UI.ListControls
Imports System.Web.UI.WebControls

Public Class DrpdwnProvider1

    Inherits System.Web.UI.Page


    'Declare variable to contained the master column name datatype
    Public strMasterColName As String
    'Declare collection hashtable for global scope
    Dim htCondition As System.Collections.Hashtable

    ''' <summary>
    ''' Runs on every request, first load and postbacks alike, because there is no IsPostBack test,
    ''' so the grid's dynamic columns, providers and settings are rebuilt from scratch each time.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim dsCol As New DataSet
        Dim dtCol As New DataTable
        Dim dsHead As New DataSet
        Dim dtHead As New DataTable
        Dim dsRightSearch As New DataSet
        Dim sCreatorID As String = ""


        LoadGridWithPreloadCondition()



    End Sub
    ''' <summary>
    ''' The column order TableName, DisplayName, ColName, ColType matters because createWebGrid
    ''' reads these fields by position: 1 is DisplayName, 2 is ColName and 3 is ColType. Both rows
    ''' belong to "Tab1" and are typed "Drop Down", so both grid columns get a drop-down editor.
    ''' </summary>
    Private Function CreateDataSetForColumn() As DataSet
        Dim dt As New DataTable
        Dim ds As New DataSet
        Dim row1, row2 As DataRow

        dt.Columns.Add("TableName", System.Type.GetType("System.String"))
        dt.Columns.Add("DisplayName", System.Type.GetType("System.String"))
        dt.Columns.Add("ColName", System.Type.GetType("System.String"))
        dt.Columns.Add("ColType", System.Type.GetType("System.String"))


        row1 = dt.NewRow()
        row1("TableName") = "Tab1"
        row1("DisplayName") = "DBName"
        row1("ColName") = "Col1"
        row1("ColType") = "Drop Down"
        dt.Rows.Add(row1)

        row2 = dt.NewRow()
        row2("TableName") = "Tab1"
        row2("DisplayName") = "DBType"
        row2("ColName") = "col2"
        row2("ColType") = "Drop Down"
        dt.Rows.Add(row2)

        ds.Tables.Add(dt)
        Return ds
    End Function

    Private Sub LoadGridWithPreloadCondition()
        Dim dsCreateWebGrid As New DataSet
        dsCreateWebGrid = CreateDataSetForColumn()
        createWebGrid(dsCreateWebGrid, False)
    End Sub


    ''' <summary>
    ''' An empty list returns a table with no columns at all. Otherwise, column names and types come
    ''' from the public properties of the first element's runtime type.
    ''' </summary>
    Public Shared Function ConvertToDataTable(Of t)(ByVal list As IList(Of t)) As DataTable
        Dim table As New DataTable()
        If Not list.Any() Then
            Return table
        End If

        Dim instance = list.First()
        Dim properties = instance.[GetType]().GetProperties()


        For Each p In properties
            table.Columns.Add(p.Name, p.PropertyType)
        Next

        ' Each property is looked up again by name on every item's own runtime type, so every item
        ' must expose each property name of the first item, or pi is Nothing and GetValue fails.
        For Each item As Object In list
            Dim row = table.NewRow()
            For Each p In properties
                Dim pi = item.[GetType]().GetProperty(p.Name)
                row(p.Name) = pi.GetValue(item, Nothing)
            Next

            table.Rows.Add(row)
        Next

        Return table
    End Function 'ConvertToDataTable

    ' This function will convert list to datatable
    Function ListToDataTable(Of T)(ByVal items As List(Of T)) As DataTable
        ' Unlike ConvertToDataTable, the columns come from the declared type T, so an empty list
        ' still yields a table named after T with one column per public instance property and no
        ' rows.
        Dim dataTable As New DataTable(GetType(T).Name)
        'Get all the properties
        Dim props As PropertyInfo() = GetType(T).GetProperties(BindingFlags.Public Or BindingFlags.Instance)

        For Each prop As PropertyInfo In props
            ' Columns.Add with only a name creates String columns, so each value is stored as its
            ' string form; for example, an Integer 5 becomes "5".
            dataTable.Columns.Add(prop.Name)
        Next
        For Each item As T In items
            Dim values As Object() = New Object(props.Length - 1) {}
            For i As Integer = 0 To props.Length - 1
                values(i) = props(i).GetValue(item, Nothing)
            Next
            ' Rows.Add with an array fills the columns by position, and that position matches
            ' because the values were read in the same props order that created the columns.
            dataTable.Rows.Add(values)
        Next
        Return dataTable
    End Function

    ''' <summary>
    ''' Turns the column description into grid columns plus a matching DataTable, so that each grid
    ''' column key equals a table column name and DataFieldName can bind to it.
    ''' </summary>
    Private Sub createWebGrid(ByVal dsWebGrid As DataSet, Optional ByVal bWithFilter As Boolean = True)

        ' Clearing first stops the per-request rebuild from adding second copies of columns,
        ' editor providers and column settings to the grid.
        ClearWebDataGridEditorProviders()

        Dim sqlCmd As String
        Dim iCtr As Integer
        Dim iCtr1 As Integer
        Dim iCtr2 As Integer
        Dim iCtr3 As Integer
        Dim dsPurchasingInput As DataSet
        Dim dsMasterCol As New DataSet
        Dim dtMasterCol As New DataTable
        Dim dsRightSearch As New DataSet
        Dim dt As New DataTable
        Dim dsInputheader As DataSet
        Dim strCondition As String = " WHERE 1=1 "
        Dim dsCurrentMasterCol As DataSet
        Dim lblCtrError As Label
        Dim dr() As DataRow
        Dim dtInput1 As DataTable
        Dim dr1 As DataRow
        Dim dr2 As DataRow
        Dim iColCount As Integer
        Dim dtEditProvider As DataTable
        Dim tmpStr As String
        Dim dsCurrentNewMasterCol As DataSet
        Dim tmpCtr As Integer
        Dim sCol As String
        Dim sMasterCol As String
        Dim iNoofTab As Integer
        Dim phF As ContentPlaceHolder
        Dim phPlaceHolder As PlaceHolder
        Dim iColWidth As Integer
        Dim matchCtr As Integer
        Dim cb As BoundCheckBoxField
        Dim editingcolumnsettings As EditingColumnSetting
        Dim identityColumn As DataColumn
        Dim deleteColumn As DataColumn
        Dim bdf As BoundDataField

        'Get input header

        dsInputheader = New DataSet()


        lblCtrError = New Label

        'Set place holder
        phF = Master.FindControl("ContentPlaceHolder1")
        ' The page needs a master page with ContentPlaceHolder1 that contains PlaceHolder1.
        ' Otherwise phF is Nothing and the FindControl call below fails.
        phPlaceHolder = phF.FindControl("PlaceHolder1")
        lblCtrError.Text = String.Empty


        ' Cache is shared by every session of the application, unlike the Session entry below.
        Cache("NewMaster") = "NO"

        dsPurchasingInput = New DataSet()

        ' The loop runs once per description row, which is twice here, but only the first pass
        ' does any work. The Select inside gathers every "Tab1" row itself, so the grid and its
        ' table are built once.
        For iCtr1 = 0 To dsWebGrid.Tables(0).Rows.Count - 1

            sqlCmd = ""


            If iCtr1 = 0 Then

                'Get Current Table
                sMasterCol = "TableName = '" & "Tab1" & "'"

                'Get All column For this table =- purchase input
                dr = dsWebGrid.Tables(0).Select(sMasterCol, "TableName")

                dtInput1 = New DataTable("dtInput1")
                ' The grid's data key must match the hidden IDENTITY column's key and the table
                ' column of that name, which is the table's primary key; renaming one of them
                ' breaks row lookup.
                uwgInput1.DataKeyFields = "IDENTITY"

                uwgInput1.Behaviors.CreateBehavior(Of EditingCore)()

                uwgInput1.Behaviors.EditingCore.Behaviors.CreateBehavior(Of CellEditing)()
                uwgInput1.Behaviors.EditingCore.Behaviors.CellEditing.EditModeActions.MouseClick = EditMouseClickAction.DoubleClick

                ' With AutoCRUD off and BatchUpdating on, the grid does not apply edits to the
                ' data source by itself, so any saving of changes has to be handled by page code.
                uwgInput1.Behaviors.EditingCore.AutoCRUD = False
                uwgInput1.Behaviors.EditingCore.BatchUpdating = True

                uwgInput1.Behaviors.CreateBehavior(Of Sorting)()


                'Create dynamic column
                For iCtr = 0 To dr.Length - 1

                    'Declare new bound column here
                    bdf = New BoundDataField(True)
                    ' Column key, header, data field and the table column all come from
                    ' DisplayName, so the sample rows below rely on the names "DBName" and
                    ' "DBType".
                    bdf.Key = dr(iCtr)(1).ToString()
                    bdf.Header.Text = dr(iCtr)(1).ToString()
                    bdf.DataFieldName = dr(iCtr)(1).ToString()
                    Me.uwgInput1.Columns.Add(bdf)


                    editingcolumnsettings = New EditingColumnSetting
                    editingcolumnsettings.ColumnKey = dr(iCtr)(1).ToString()
                    editingcolumnsettings.ReadOnly = False


                    ' The table column is added without a type, so it is a String column, keyed by
                    ' DisplayName to match the grid column's DataFieldName.
                    dtInput1.Columns.Add(dr(iCtr)(1).ToString())

                    'set up the drop down editor
                    If dr(iCtr)(3).ToString() = "Drop Down" Then

                        Dim listValues As New List(Of String)


                        ' Each drop-down column gets its own new 200-row table rather than a
                        ' shared one.
                        dtEditProvider = PopulateProvider1()

                        ' set hidden field to contained value choose from drop down
                        Dim HdnValue As New HtmlControls.HtmlInputHidden
                        ' The hidden input ID uses the loop index, such as hdnDropDownProvider0,
                        ' while the ViewState key below uses ColName, such as
                        ' hdnDropDownProviderCol1. Both store the ColType text "Drop Down".
                        HdnValue.ID = "hdnDropDownProvider" & iCtr
                        HdnValue.Value = dr(iCtr)(3)

                        phF.Controls.Add(HdnValue)
                        ViewState("hdnDropDownProvider" & dr(iCtr)(2).ToString()) = dr(iCtr)(3)

                        'for preload selection
                        Dim proveditor1 As Infragistics.Web.UI.GridControls.DropDownProvider
                        proveditor1 = New Infragistics.Web.UI.GridControls.DropDownProvider
                        proveditor1.ID = "DropDownProvider" & iCtr
                        ' The provider gets its ID before it is added to EditorProviders, so the
                        ' lookups by "DropDownProvider" & iCtr below return this same provider.
                        uwgInput1.EditorProviders.Add(proveditor1)
                        proveditor1.EditorControl.DropDownContainerWidth = "500"
                        proveditor1.EditorControl.DisplayMode = Infragistics.Web.UI.ListControls.DropDownDisplayMode.DropDown
                        proveditor1.EditorControl.EnableAjaxViewState = True
                        proveditor1.EditorControl.EnableViewState = True

                        iColCount = dr(iCtr)(2).ToString().Length * 96


                        proveditor1.EditorControl.DropDownContainerHeight = Unit.Pixel(0)

                        'bind the DataTable to the DropDownProvider
                        CType(Me.uwgInput1.EditorProviders("DropDownProvider" & iCtr), DropDownProvider).EditorControl.DataSource = dtEditProvider
                        ' TextField and ValueField both point to col_value, so choosing an entry
                        ' puts its text, for example "Item 7", into the cell.
                        CType(Me.uwgInput1.EditorProviders("DropDownProvider" & iCtr), DropDownProvider).EditorControl.TextField = "col_value"
                        CType(Me.uwgInput1.EditorProviders("DropDownProvider" & iCtr), DropDownProvider).EditorControl.ValueField = "col_value"

                        'Add settings
                        editingcolumnsettings.EditorID = proveditor1.ID


                    End If

                    'Add setting into edit column
                    uwgInput1.Behaviors.EditingCore.Behaviors.CellEditing.ColumnSettings.Add(editingcolumnsettings)



                Next

                'Add check box column for delete
                If dr.Length > 0 Then
                    'Add checkbox into column
                    cb = New BoundCheckBoxField(True)

                    ' After the data columns, the grid gets the editable Delete checkbox and then
                    ' the hidden PK, DATACHANGED and IDENTITY columns, giving the order DBName,
                    ' DBType, Delete, PK, DATACHANGED, IDENTITY. The table gets columns with the
                    ' same names so that binding lines up.
                    cb.Key = "Delete"
                    cb.Header.Text = "Delete"
                    cb.CheckBox.UncheckedImageUrl = "~/ig_res/Default/images/check-off.gif"
                    cb.CheckBox.CheckedImageUrl = "~/ig_res/Default/images/check-on.gif"

                    Dim deletecolumnsettings As New EditingColumnSetting
                    deletecolumnsettings.ColumnKey = cb.Key
                    deletecolumnsettings.ReadOnly = False

                    uwgInput1.Behaviors.EditingCore.Behaviors.CellEditing.ColumnSettings.Add(deletecolumnsettings)

                    Me.uwgInput1.Columns.Add(cb)

                    'Add primary key
                    Dim dpk As New BoundDataField(True)

                    dpk.Key = "PK"
                    dpk.Header.Text = "PK"
                    dpk.Hidden = True
                    Me.uwgInput1.Columns.Add(dpk)


                    '' Add datachanged
                    Dim databoundfield As New BoundDataField(True)
                    databoundfield.Key = "DATACHANGED"
                    databoundfield.Header.Text = "DATACHANGED"
                    databoundfield.Hidden = True
                    Me.uwgInput1.Columns.Add(databoundfield)

                    'Add hidden identity
                    Dim bdfMasterKey As New BoundDataField(True)
                    bdfMasterKey.Key = "IDENTITY"
                    bdfMasterKey.Header.Text = "Identity"
                    bdfMasterKey.Hidden = True
                    Me.uwgInput1.Columns.Add(bdfMasterKey)

                    'Add Delete Column
                    deleteColumn = New DataColumn()
                    ' A default of False makes new rows start unchecked instead of holding DBNull
                    ' in a Boolean column.
                    deleteColumn.DataType = GetType(Boolean)
                    deleteColumn.DefaultValue = False
                    deleteColumn.ColumnName = "Delete"
                    dtInput1.Columns.Add(deleteColumn)

                    '' -- Add PK at Table Level
                    dtInput1.Columns.Add("PK", GetType(String))

                    'Add a datachanged column to the datatable
                    dtInput1.Columns.Add("DATACHANGED", GetType(String))

                    ' -- Add IDENTITY column at Table Level
                    identityColumn = New DataColumn()
                    identityColumn.ColumnName = "IDENTITY"
                    identityColumn.DataType = GetType(Integer)
                    ' Seed 1 and step 1 give the two sample rows IDENTITY 1 and 2; the PrimaryKey
                    ' set below then rejects duplicates.
                    identityColumn.AutoIncrement = True
                    identityColumn.AutoIncrementSeed = 1
                    identityColumn.AutoIncrementStep = 1
                    dtInput1.Columns.Add(identityColumn)
                    dtInput1.PrimaryKey = New DataColumn() {dtInput1.Columns("IDENTITY")}

                End If

                uwgInput1.Width = Unit.Percentage(95)

                'Get any existing condition
                tmpStr = String.Empty
                If htCondition IsNot Nothing Then
                    tmpStr += htCondition(dsWebGrid.Tables("TableCount").Rows(iCtr1)(0))
                End If


                ' Only DBName and DBType are set here. Delete takes its default of False, IDENTITY
                ' is filled automatically as 1 and then 2, and PK and DATACHANGED stay DBNull.
                dr1 = dtInput1.NewRow()
                dr1.Item("DBName") = "ABCDB"
                dr1.Item("DBType") = "AType"

                dtInput1.Rows.Add(dr1)


                dr2 = dtInput1.NewRow()
                dr2.Item("DBName") = "XYZDB"
                dr2.Item("DBType") = "XType"

                dtInput1.Rows.Add(dr2)


                dsPurchasingInput.Tables.Add(dtInput1)

                ' Session holds the DataSet per user, so ReloadWebDataGrid can read it on a later
                ' request of the same session.
                Session("DsInputData") = dsPurchasingInput

                ' The table is found by the name "dtInput1" that it was given when it was created.
                Me.uwgInput1.DataSource = dsPurchasingInput.Tables("dtInput1")
                Me.uwgInput1.DataBind()

            End If
        Next
        ' The label is added to PlaceHolder1 only when its text is not blank after trimming;
        ' otherwise it is just hidden and never added to the page.
        If lblCtrError.Text.Trim.Length > 0 Then

            lblCtrError.CssClass = "messageheader"
            phPlaceHolder.Controls.Add(lblCtrError)
            phPlaceHolder.Visible = True
            lblCtrError.Visible = True

        Else
            lblCtrError.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Clears only the data source and columns, leaving editor providers and editing column
    ''' settings in place, unlike ClearWebDataGridEditorProviders.
    ''' </summary>
    Private Sub ClearWebGridControl()
        uwgInput1.ClearDataSource()
        uwgInput1.Columns.Clear()
    End Sub

    ''' <summary>
    ''' The result starts one character after the end of the separator. For example, with ":" and
    ''' "Key: Value", IndexOf gives 3, 3 + 1 + 1 = 5, and the result is "Value". If the separator is
    ''' missing, IndexOf gives -1 and the result starts at the separator's length. If the separator
    ''' ends the string, the start is past the end and Substring throws.
    ''' </summary>
    Private Function GetMatchString(ByVal strSeparator As String, ByVal strFull As String) As String
        'Get values after seperator
        Return strFull.Substring(strFull.IndexOf(strSeparator) + strSeparator.Length + 1)
    End Function

    ''' <summary>
    ''' Copies a value into every column of the row, keyed by column name, so the hashtable keys
    ''' must match the column names exactly; a missing key gives Nothing from the Hashtable.
    ''' </summary>
    Private Sub AddedNewOrUpdatedDataToDataSource(ByVal dr As DataRow, ByVal boundRowValues As Hashtable, ByVal flag As String)

        For Each column As DataColumn In dr.Table.Columns

            dr.Item(column.ColumnName) = boundRowValues(column.ColumnName)

        Next

    End Sub


    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender

    End Sub

    ''' <summary>
    ''' Returns early when the session has no "DsInputData", for example before createWebGrid has
    ''' run in this session.
    ''' </summary>
    Private Sub ReloadWebDataGrid()
        Dim dsRefresh As DataSet
        Dim iCtr1 As Integer
        Dim wc As Infragistics.Web.UI.GridControls.WebDataGrid
        Dim ph As ContentPlaceHolder

        dsRefresh = Session("DsInputData")
        If IsNothing(dsRefresh) Then
            Exit Sub
        End If

        iCtr1 = 1
        ' set place holder
        ph = Master.FindControl("ContentPlaceHolder1")

        'Get web grid
        For iCtr1 = 1 To 5

        Next

    End Sub

    ''' <summary>
    ''' Empties the data source, columns and editor providers, plus the editing column settings when
    ''' they exist, so that createWebGrid starts from an empty grid.
    ''' </summary>
    Private Sub ClearWebDataGridEditorProviders()
        uwgInput1.ClearDataSource()
        uwgInput1.Columns.Clear()
        uwgInput1.EditorProviders.Clear()

        ' EditingCore stays Nothing until createWebGrid calls CreateBehavior, so on the first call
        ' there are no column settings to clear.
        If Not IsNothing(uwgInput1.Behaviors.EditingCore) Then
            uwgInput1.Behaviors.EditingCore.Behaviors.CellEditing.ColumnSettings.Clear()
        End If


    End Sub


    ''' <summary>
    ''' Template that adds one WebDropDown with the fixed ID "WebDropDown1" to the given container
    ''' each time it is instantiated.
    ''' </summary>
    Private Class CustomItemTemplate
        Implements System.Web.UI.ITemplate

        Public Sub InstantiateIn(ByVal container As Control) Implements ITemplate.InstantiateIn
            'create the dropdown
            Dim ddl As New WebDropDown()

            'set the dropdown properties
            ddl.ID = "WebDropDown1"

            'add the dropdown to the container
            container.Controls.Add(ddl)
        End Sub

    End Class

    ''' <summary>
    ''' Builds a new one-column table whose col_value rows read "Item 1" through "Item 200", 200
    ''' rows in all, which is what the drop-down editors bind to by that column name.
    ''' </summary>
    Private Function PopulateProvider1() As DataTable
        Dim dt As New DataTable

        dt.Columns.Add("col_value", Type.GetType("System.String"))


        Dim dr As DataRow
        For iCtr As Integer = 1 To 200

            dr = dt.NewRow
            dr("col_value") = "Item " & iCtr
            dt.Rows.Add(dr)
        Next

        Return dt


    End Function


End Class
