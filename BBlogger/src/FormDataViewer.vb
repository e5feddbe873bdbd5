''' <summary>
''' Lets the user pick one award reference list from a combo box, load it from its award database
''' into a grid, page through it with a binding navigator, search it by reference or by another
''' column, and print the grid. The combo index sets Mydb. BtnView then runs LoadDB, which maps Mydb
''' to a database name, opens it through ClassAward, fills a DataSet with the SQL that QueryDatabase
''' builds for the same Mydb, and binds a DataView to grid and navigator through one shared
''' BindingSource. QueryDatabase also decides which find buttons are visible. Each find handler
''' narrows the shared DataView with a RowFilter before LocalizzaRicerca moves the current row to
''' the match. Changing the list tears the binding down again, and the split button's own click
''' clears the filter.
''' </summary>
Public Class FormDataViewer
  ''' <summary>
  ''' Shared by GridDB and BNav so both show the same current row; LoadDB creates a new one on each
  ''' load and a list change disposes it.
  ''' </summary>
  Dim MyBindingSource As BindingSource
  ''' <summary>
  ''' The selected list, set only from the combo's index and read by both the database-name Select
  ''' in LoadDB and QueryDatabase, so the connection and the query are chosen for the same list.
  ''' </summary>
  Dim Mydb As ClassAward.DatabaseAward
  ''' <summary>
  ''' View over the loaded table; the find handlers set its RowFilter and LocalizzaRicerca searches
  ''' it, so a filter left by a search stays on the grid until the split button clears it.
  ''' </summary>
  Dim dv As DataView

  ''' <summary>
  ''' Escape closes the form; the form sees key events before a focused control only when its
  ''' KeyPreview is set.
  ''' </summary>
  Private Sub FormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    If e.KeyCode = Keys.Escape Then
      Me.Close()
    End If
  End Sub

  ''' <summary>
  ''' Localizes the navigator and button captions, fills the list combo and hides the optional find
  ''' buttons, leaving only find by reference until QueryDatabase reveals others for a loaded list.
  ''' </summary>
  Private Sub FormDataViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    BindingNavigatorCountItem.ToolTipText = BBL.GetResource("String148")
    BindingNavigatorMoveFirstItem.Text = BBL.GetResource("String149")
    BindingNavigatorMovePreviousItem.Text = BBL.GetResource("String150")
    BindingNavigatorPositionItem.ToolTipText = BBL.GetResource("String30")
    BindingNavigatorMoveNextItem.Text = BBL.GetResource("String151")
    BindingNavigatorMoveLastItem.Text = BBL.GetResource("String152")
    BtnView.Text = BBL.GetResource("String33")
    ' Each find caption joins the localized verb with a fixed English column name matching the
    ' column its handler below filters on.
    Btnfindref.Text = BBL.GetResource("String34") + " Reference"
    BtnfindLocation.Text = BBL.GetResource("String34") + " Location/Town"
    BtnfindCastle.Text = BBL.GetResource("String34") + " Castle/Abbey"
    BtnfindDescr.Text = BBL.GetResource("String34") + " Description/Name"
    BtnfindIsland.Text = BBL.GetResource("String34") + " Island/Groups"
    BtnfindLake.Text = BBL.GetResource("String34") + " Lake"

    ' Nothing is loaded yet, so searching and clearing filters stay off until LoadDB succeeds.
    btnfind.Enabled = False
    ' Unsorted keeps each item at the position of its enum name, which the index-to-enum cast in
    ' CmbDatabase_SelectedIndexChanged depends on.
    CmbDatabase.Sorted = False
    ' Enum.GetNames returns the names ordered by their values, so combo item i is the member with
    ' the i-th smallest value.
    Dim items() As String = System.[Enum].GetNames(GetType(ClassAward.DatabaseAward))
    For Each it As String In items
      CmbDatabase.Items.Add(it)
    Next
    CmbDatabase.Text = CmbDatabase.Items(0)
    ' These buttons are shown per list by QueryDatabase, because not every list's query has the
    ' column they search.
    BtnfindLocation.Visible = False
    BtnfindCastle.Visible = False
    BtnfindDescr.Visible = False
    BtnfindIsland.Visible = False
    BtnfindLake.Visible = False

  End Sub

  ''' <summary>
  ''' Loads the list in Mydb into the grid: clears the old binding, resolves the database name,
  ''' fills a DataSet on that connection with QueryDatabase's SQL, then binds grid and navigator to
  ''' a new DataView and closes the connection. The outer Catch has no handler, so a failure at any
  ''' step leaves the grid hidden and btnfind disabled; the cursor reset after it runs either way.
  ''' </summary>
  Private Sub LoadDB()
    Dim newdb As ClassAward = New ClassAward
    Try
      btnfind.Enabled = False
      ' The grid is hidden and unbound first so it does not keep showing the previous list while
      ' the old view and binding source are disposed.
      GridDB.Visible = False
      GridDB.DataSource = Nothing
      Me.Cursor = Cursors.WaitCursor
      Dim dbName As String = String.Empty
      ' Lets the hidden grid and the wait cursor repaint before the blocking open and fill.
      Application.DoEvents()
      If Not (dv Is Nothing) Then
        dv.Dispose()
      End If
      If Not (MyBindingSource Is Nothing) Then
        MyBindingSource.Dispose()
      End If
      If Not (BNav.BindingSource Is Nothing) Then
        BNav.BindingSource = Nothing
      End If

      ' Every list needs a case here and one in QueryDatabase. A member missing from this Select
      ' leaves dbName as String.Empty.
      Select Case Mydb
        Case ClassAward.DatabaseAward.BELGIAN_CASTLES,
          ClassAward.DatabaseAward.BRITISH_CASTLES,
          ClassAward.DatabaseAward.CROATIAN_COUNTIES,
          ClassAward.DatabaseAward.CZECH_COUNTIES,
          ClassAward.DatabaseAward.DANISH_ISLANDS,
          ClassAward.DatabaseAward.EURA_REGIONS,
          ClassAward.DatabaseAward.FRENCH_CASTLES,
          ClassAward.DatabaseAward.FRENCH_ISLANDS,
          ClassAward.DatabaseAward.HUNGARIAN_COUNTIES,
          ClassAward.DatabaseAward.INSUBRIA_ABBEYS,
          ClassAward.DatabaseAward.INSUBRIA_CASTLES,
          ClassAward.DatabaseAward.GERMAN_CASTLES,
          ClassAward.DatabaseAward.GERMAN_DOK,
          ClassAward.DatabaseAward.GERMAN_ISLANDS,
          ClassAward.DatabaseAward.GREEK_ISLANDS,
          ClassAward.DatabaseAward.NORWEGIAN_COUNTIES,
          ClassAward.DatabaseAward.NORWEGIAN_COMMUNES,
          ClassAward.DatabaseAward.POLAND_AWARDS,
          ClassAward.DatabaseAward.ROMANIAN_COUNTIES,
          ClassAward.DatabaseAward.SCOTTISH_ISLAND_AWARD,
          ClassAward.DatabaseAward.SLOVAKIA_DISTRICTS,
          ClassAward.DatabaseAward.SPANISH_CASTLES,
          ClassAward.DatabaseAward.SPANISH_ISLANDS,
          ClassAward.DatabaseAward.SPANISH_ISLANDS_INT,
          ClassAward.DatabaseAward.SPANISH_VERTICES_GEODESICOS,
          ClassAward.DatabaseAward.SWEDISH_COMMUNES,
          ClassAward.DatabaseAward.SWISS_ABBEYS,
          ClassAward.DatabaseAward.SWISS_CASTLES,
          ClassAward.DatabaseAward.SWISS_LAKES
          ' The name chosen here only picks the database to open; the table inside it comes from
          ' the query QueryDatabase builds for the same Mydb.
          dbName = "EUROPE"
        Case ClassAward.DatabaseAward.CROATIAN_ISLANDS,
          ClassAward.DatabaseAward.DIPLOMA_DAS_ILHAS_PORTUGUESAS,
          ClassAward.DatabaseAward.DIPLOME_ILES_FRANCAISES_OUTREMER,
          ClassAward.DatabaseAward.EURA_COUNTIES,
          ClassAward.DatabaseAward.MEDITERRANEAN_ISLANDS,
          ClassAward.DatabaseAward.PORTUGUESE_ISLANDS_PLAQUE,
          ClassAward.DatabaseAward.SP_ISLANDS_AWARDS_POLAND
          ' These lists share the MIA database, which also holds the MIA table that the
          ' CROATIAN_ISLANDS and MEDITERRANEAN_ISLANDS queries read.
          dbName = "MIA"
        Case ClassAward.DatabaseAward.ITALIAN_ABBEYS
          dbName = "ABBEYS"
        Case ClassAward.DatabaseAward.ITALIAN_CASTLES
          dbName = "DCI"
        Case ClassAward.DatabaseAward.DIPLOMA_ITALIANO_ARCHEOLOGICO,
          ClassAward.DatabaseAward.DIPLOMA_VESTIGIA_ROMANE,
          ClassAward.DatabaseAward.ITALIAN_ARI_SECTIONS,
          ClassAward.DatabaseAward.ITALIAN_ISLANDS,
          ClassAward.DatabaseAward.ITALIAN_LAKES,
          ClassAward.DatabaseAward.ITALIAN_MUNICIPALITIES,
          ClassAward.DatabaseAward.VOLCANIC_ENVIRONMENTS_AWARD
          dbName = "ITALY"
        Case ClassAward.DatabaseAward.IOTA_ISLANDS
          dbName = "IOTA"
        Case ClassAward.DatabaseAward.LIGHTHOUSES
          dbName = "LIGHTHOUSES"
        Case ClassAward.DatabaseAward.EPC_USERS, ClassAward.DatabaseAward.LOTW_USERS
          ' Both call sign lists open the same database, one reading its LoTW table and the other
          ' its epc table.
          dbName = "LoTW"
        Case ClassAward.DatabaseAward.CANADIAN_ISLANDS,
          ClassAward.DatabaseAward.US_ISLANDS
          dbName = "NORDAMERICA"
        Case ClassAward.DatabaseAward.RUSSIAN_CASTLES,
          ClassAward.DatabaseAward.RUSSIAN_ROBINSON_AWARD
          dbName = "RUSSIA"
        Case ClassAward.DatabaseAward.COMMONWEALTH_CENTURY_CLUB,
          ClassAward.DatabaseAward.ITALIAN__FLORA_FAUNA,
          ClassAward.DatabaseAward.SUMMITS_ON_THE_AIR,
          ClassAward.DatabaseAward.WORLD_WIDE_FLORA_FAUNA,
          ClassAward.DatabaseAward.WORLD_VOLCANOES_AWARD
          dbName = "CCC"
        Case ClassAward.DatabaseAward.HOLYLAND_AREA
          dbName = "ASIA"
        Case ClassAward.DatabaseAward.JAPAN_CENTURY_CITIES,
          ClassAward.DatabaseAward.JAPAN_CENTURY_GUNS,
          ClassAward.DatabaseAward.JAPAN_ISLAND_AWARD
          dbName = "JAPAN"
        Case ClassAward.DatabaseAward.WORLD_LIGHTHOUSE_ON_AIR
          dbName = "LIGHTHOUSES"
        Case ClassAward.DatabaseAward.CASTLES_IN_THE_WORLD
          dbName = "CCC"
        Case ClassAward.DatabaseAward.DIPLOMA_ERMITAS_ESPANOLAS, ClassAward.DatabaseAward.WORLD_HERITAGE_SITES
          dbName = "ASIA"
      End Select

      ' Loading goes ahead only when the open is reported as ExecSqlOK; any other state skips it
      ' and the grid stays hidden.
      If newdb.OpenConnToDBAward(dbName) = ClassBBlogger.SqlState.ExecSqlOK Then
        Dim ds As DataSet = New DataSet
        MyBindingSource = New BindingSource
        ' QueryDatabase runs here, after the database is open, and also sets the find buttons'
        ' visibility for this list; a list with no case gets an empty command, which makes Fill
        ' throw.
        Dim mydataadapter As New OleDb.OleDbDataAdapter(QueryDatabase(), newdb.ObjConDBAward)
        ' The inner Catch closes the connection and disposes the adapter before rethrowing, since
        ' the cleanup further down would otherwise be skipped; the rethrown exception ends at the
        ' outer Catch.
        Try
          mydataadapter.Fill(ds)
        Catch
          newdb.ObjConDBAward.Close()
          mydataadapter.Dispose()
          Throw
        End Try
        ' Every query returns a single result set, so its rows are in the first table; the view
        ' over it is what the find handlers filter and LocalizzaRicerca searches.
        dv = New DataView(ds.Tables(0))
        MyBindingSource = New BindingSource
        MyBindingSource.DataSource = dv
        ' Giving the navigator the grid's BindingSource keeps its position box and the grid's
        ' current row in step.
        With BNav
          .BindingSource = MyBindingSource
        End With

        With GridDB
          .DataSource = MyBindingSource
          .Visible = True
          .AllowUserToResizeColumns = True
          ' Fill spreads the columns over the grid width; the user can still resize them.
          .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
          .ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font(BBL.MyFont, System.Drawing.FontStyle.Bold)
          .Select()
        End With

        ' The DataView still refers to the filled table, which is why the grid keeps its rows
        ' after the connection, adapter and DataSet are released.
        newdb.ObjConDBAward.Close()
        mydataadapter.Dispose()
        ds.Dispose()
        ' Searching is enabled only after the grid has been bound.
        btnfind.Enabled = True
        ' Only the ITALIAN_ABBEYS, ITALIAN_CASTLES and GERMAN_DOK queries select an ID column; for
        ' every other list Columns("ID") is Nothing, this line throws and the outer Catch ends the
        ' Try. It is the last statement in the block, so nothing else is skipped.
        GridDB.Columns("ID").Visible = False
      End If

    Catch ex As Exception

    End Try
    ' Kept outside the main Try so the last column is still stretched after the ID lookup fails;
    ' with no columns the index is -1, which throws and is ignored.
    Try
      GridDB.Columns(GridDB.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    Catch ex As Exception
    End Try
    newdb = Nothing
    ' Restored after both Try blocks, so the wait cursor is also cleared after a failed load.
    Me.Cursor = Cursors.Default

  End Sub


  ''' <summary>
  ''' Builds the SELECT text for Mydb and, as it goes, shows only the find buttons whose column that
  ''' query provides. Every query aliases its key column as REF, which the reference finder and
  ''' LocalizzaRicerca rely on; a button shown here needs its query to alias the column its handler
  ''' filters on: LOCATION, CASTLE or ABBEY, DESCRIPTION, ISLAND or [Islands Group], or LAKE. Rows
  ''' come back in the ORDER BY given, which decides which match a search picks first.
  ''' </summary>
  Private Function QueryDatabase() As String

    ' A list with no case below returns this empty string, with every optional find button hidden.
    QueryDatabase = ""
    BtnfindLocation.Visible = False
    BtnfindCastle.Visible = False
    BtnfindDescr.Visible = False
    BtnfindIsland.Visible = False
    BtnfindLake.Visible = False
    Select Case Mydb

      Case ClassAward.DatabaseAward.ITALIAN_ABBEYS
        ' Also selects ID, which LoadDB hides; the name column is aliased ABBEY, which
        ' BtnfindCastle searches when the table has no CASTLE column.
        QueryDatabase = "SELECT distinct ID,ID_DAI AS REF,NOME AS ABBEY,SECOLO AS CENTURY,"
        QueryDatabase &= "COMUNE AS LOCATION,LOCALITA AS PLACE,"
        QueryDatabase &= "PROVINCIA AS PROV,VFOA AS [Via Francigena],REF_DDI FROM TABELLAABBAZIE order by id_dai asc"
        BtnfindLocation.Visible = True
        BtnfindCastle.Visible = True

      Case ClassAward.DatabaseAward.ITALIAN_CASTLES
        ' Also selects ID, which LoadDB hides after binding.
        QueryDatabase = "SELECT distinct ID,REF,CASTELLO AS CASTLE,IDCA,WCA FROM DCI order by ref asc"
        BtnfindCastle.Visible = True

      Case ClassAward.DatabaseAward.GERMAN_DOK
        QueryDatabase = "SELECT distinct ID,CODICE AS REF,DESCRIZ AS DESCRIPTION,"
        QueryDatabase &= "from_date AS [From Date],to_date AS [To Date] FROM DOK order by codice asc"
        BtnfindDescr.Visible = True

      Case ClassAward.DatabaseAward.CROATIAN_ISLANDS
        ' Reads the same MIA table as MEDITERRANEAN_ISLANDS but keeps only rows with CODE 497 and
        ' uses AWD rather than CODICE as REF.
        QueryDatabase = "SELECT distinct AWD AS REF,DXCC,NOME AS ISLAND,IOTA FROM MIA WHERE CODE=497 order by awd asc"
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.IOTA_ISLANDS
        ' The group name is aliased [Islands Group]; BtnfindIsland checks for that exact column
        ' name to search it instead of an ISLAND column.
        QueryDatabase = "SELECT distinct IOTA_REF AS REF,island_name AS [Islands Group],Country,name_island as [Island Name],Code FROM IOTA order by iota_ref asc"
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.SCOTTISH_ISLAND_AWARD
        ' The island name itself becomes REF and there is no ISLAND column, so the island finder
        ' can only match by reference; its name-column retry throws inside its Try.
        QueryDatabase = "SELECT ISLAND AS REF,IOSA_CODE AS IOSA,SCOTIA,IOTA,GRID FROM IOSA ORDER BY ISLAND ASC"
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.MEDITERRANEAN_ISLANDS
        QueryDatabase = "SELECT distinct DXCC,CODICE AS REF,AWD AS LOCALE,IOTA,"
        QueryDatabase &= "NOME AS ISLAND FROM MIA order by codice asc"
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.ITALIAN_ISLANDS
        QueryDatabase = "SELECT distinct CODICE_IIA AS REF,DESCRIZIONE AS ISLAND,GRUPPO_IIA AS GROUPS,"
        QueryDatabase &= "IOTA,VALID_FROM AS [VALID FROM],VALID_UNTIL AS [VALID UNTIL],WAIP,EX_IIA"
        QueryDatabase &= " FROM IIA_NEW ORDER BY CODICE_IIA ASC"
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.LIGHTHOUSES
        QueryDatabase = "SELECT distinct L_CODE AS REF,LIGHTHOUSE AS DESCRIPTION,IOTA,STATE_OR_PROVINCE AS LOCATION,GRID"
        QueryDatabase &= " FROM LH ORDER BY L_CODE ASC"
        BtnfindLocation.Visible = True
        BtnfindDescr.Visible = True

      Case ClassAward.DatabaseAward.ITALIAN_LAKES
        QueryDatabase = "SELECT distinct REFERENZA AS REF,DESCRIZIONE AS LAKE,REGIONE AS LOCATION"
        QueryDatabase &= " FROM DLI ORDER BY REFERENZA ASC"
        BtnfindLocation.Visible = True
        BtnfindLake.Visible = True

      Case ClassAward.DatabaseAward.LOTW_USERS
        ' A single column, so only the always-visible reference search applies.
        QueryDatabase = "SELECT CALLSIGN as REF FROM LoTW ORDER BY CALLSIGN ASC"

      Case ClassAward.DatabaseAward.BELGIAN_CASTLES
        QueryDatabase = "SELECT distinct refbca AS REF,name AS CASTLE,QTH AS LOCATION,WCA"
        QueryDatabase &= " FROM BCA ORDER BY REFBCA ASC"
        BtnfindLocation.Visible = True
        BtnfindCastle.Visible = True

      Case ClassAward.DatabaseAward.FRENCH_CASTLES
        QueryDatabase = "SELECT distinct REFDFCF AS REF,NAME AS CASTLE,WCA FROM DFCF ORDER BY REFDFCF ASC"
        BtnfindCastle.Visible = True

      Case ClassAward.DatabaseAward.INSUBRIA_CASTLES
        QueryDatabase = "SELECT distinct REFER AS REF,NAME AS CASTLE,TOWN AS LOCATION,WCA FROM DCIN ORDER BY REFER ASC"
        BtnfindLocation.Visible = True
        BtnfindCastle.Visible = True

      Case ClassAward.DatabaseAward.SPANISH_CASTLES
        QueryDatabase = "SELECT distinct REFDCE AS REF,CASTLE,PUEBLODME AS LOCATION,REFDME as DME,EAPROV AS PROV,WCA"
        QueryDatabase &= " FROM DCE ORDER BY REFDCE ASC"
        BtnfindLocation.Visible = True
        BtnfindCastle.Visible = True

      Case ClassAward.DatabaseAward.SPANISH_ISLANDS
        QueryDatabase = "SELECT distinct REFDIE AS REF,NAME AS ISLAND,PROV AS LOCATION FROM DIE ORDER BY REFDIE ASC"
        BtnfindLocation.Visible = True
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.SPANISH_ISLANDS_INT
        QueryDatabase = "SELECT distinct REFDIEI AS REF,NAME AS ISLAND FROM DIEI ORDER BY REFDIEI ASC"
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.SWISS_CASTLES
        QueryDatabase = "SELECT distinct REFER AS REF,NAME AS CASTLE,TOWN AS LOCATION,WCA"
        QueryDatabase &= " FROM DCS ORDER BY REFER ASC"
        BtnfindLocation.Visible = True
        BtnfindCastle.Visible = True

      Case ClassAward.DatabaseAward.SWISS_LAKES
        QueryDatabase = "SELECT distinct REFER AS REF,LAKE,DETAILS AS DESCRIPTION FROM WASL ORDER BY REFER ASC"
        BtnfindDescr.Visible = True
        BtnfindLake.Visible = True

      Case ClassAward.DatabaseAward.FRENCH_ISLANDS
        ' GROUP is bracketed because it is an SQL keyword; it becomes the LOCATION column searched
        ' by BtnfindLocation.
        QueryDatabase = "SELECT distinct REF,NAME AS ISLAND,IOTA,[GROUP] AS LOCATION FROM DIFM ORDER BY REF ASC"
        BtnfindLocation.Visible = True
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.GERMAN_ISLANDS
        QueryDatabase = "SELECT distinct REFERENCE AS REF,NAME AS ISLAND,IOTA FROM GIA ORDER BY REFERENCE ASC"
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.DANISH_ISLANDS
        QueryDatabase = "SELECT distinct REFERENCE AS REF,NAME AS ISLAND,IOTA FROM DIA ORDER BY REFERENCE ASC"
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.CANADIAN_ISLANDS
        QueryDatabase = "SELECT distinct CISA_REF AS REF,ISLAND_NAME AS ISLAND FROM CISA ORDER BY CISA_REF ASC"
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.US_ISLANDS
        QueryDatabase = "SELECT distinct ISL_REF AS REF,ISLAND_NAME AS ISLAND,LOCATION,US_STATE AS STATE,"
        QueryDatabase &= "IOTA_REF AS IOTA,VALID_UNTIL FROM USISL ORDER BY ISL_REF ASC"
        BtnfindLocation.Visible = True
        BtnfindIsland.Visible = True

      Case ClassAward.DatabaseAward.BRITISH_CASTLES
        QueryDatabase = "SELECT distinct REF,NAME AS CASTLE,QTH AS LOCATION,WCA"
        QueryDatabase &= " FROM CASHOTA ORDER BY REF ASC"
        BtnfindLocation.Visible = True
        BtnfindCastle.Visible = True

      Case ClassAward.DatabaseAward.GERMAN_CASTLES
        QueryDatabase = "SELECT distinct REF,NAME AS CASTLE,QTH AS LOCATION,WCA"
        QueryDatabase &= " FROM GCOTA ORDER BY REF ASC"
        BtnfindLocation.Visible = True
        BtnfindCastle.Visible = True

      Case ClassAward.DatabaseAward.RUSSIAN_CASTLES
        QueryDatabase = "SELECT distinct REF,NAME AS CASTLE,OBL_CODE AS OBLAST,SUBDIVISION AS LOCATION,WCA"
        QueryDatabase &= " FROM COTA_RUSSIA ORDER BY REF ASC"
        BtnfindLocation.Visible = True
        BtnfindCastle.Visible = True

      Case ClassAward.DatabaseAward.WORLD_WIDE_FLORA_FAUNA
        QueryDatabase = "SELECT distinct REF_WFF AS REF,NAME AS DESCRIPTION,IOTA"
        QueryDatabase &= " FROM WFF ORDER BY REF_WFF ASC"
        BtnfindDescr.Visible = True

      Case ClassAward.DatabaseAward.NORWEGIAN_COUNTIES
        ' Both Norwegian lists read the NORWAY table and differ only in which reference column
        ' becomes REF and orders the rows.
        QueryDatabase = "SELECT distinct WALA_REF AS REF,TOWN AS LOCATION,COMMUNE AS DESCRIPTION,VALID_FROM,VALID_UNTIL"
        QueryDatabase &= " FROM NORWAY ORDER BY WALA_REF ASC"
        BtnfindLocation.Visible = True
        BtnfindDescr.Visible = True

      Case ClassAward.DatabaseAward.NORWEGIAN_COMMUNES
        QueryDatabase = "SELECT distinct WANCA_REF AS REF,TOWN AS LOCATION,COMMUNE AS DESCRIPTION,VALID_FROM,VALID_UNTIL"
        QueryDatabase &= " FROM NORWAY ORDER BY WANCA_REF ASC"
        BtnfindLocation.Visible = True
        BtnfindDescr.Visible = True

      Case ClassAward.DatabaseAward.HOLYLAND_AREA
        QueryDatabase = "SELECT distinct AREA AS REF,DISTRICT AS LOCATION"
        QueryDatabase &= " FROM HOLYLAND ORDER BY AREA ASC"
        BtnfindLocation.Visible = True

      Case ClassAward.DatabaseAward.SWEDISH_COMMUNES
        QueryDatabase = "SELECT distinct SCA_REF AS REF,WASA_REF AS [WASA REF],KOMMUNE AS LOCATION"
        QueryDatabase &= " FROM SWEDEN ORDER BY SCA_REF ASC"
        BtnfindLocation.Visible = True

      Case ClassAward.DatabaseAward.ITALIAN__FLORA_FAUNA
        QueryDatabase = "SELECT distinct REF_WFF AS REF,NAME AS DESCRIPTION,IOTA"
        ' Restricts the shared WFF table to references whose first three characters are IFF, using
        ' the database's left function.
        QueryDatabase &= " FROM WFF where left(REF_WFF,3)='IFF' ORDER BY REF_WFF ASC"
        BtnfindDescr.Visible = True

      Case ClassAward.DatabaseAward.ITALIAN_MUNICIPALITIES
        QueryDatabase = "SELECT distinct REF_DMI AS REF,COMUNE AS LOCATION,PROV,LOCATOR,WAIS"
        QueryDatabase &= " FROM DMI ORDER BY REF_DMI ASC"
        BtnfindLocation.Visible = True

      Case ClassAward.DatabaseAward.EPC_USERS
        QueryDatabase = "SELECT CALLSIGN AS REF,EPC_NR FROM epc ORDER BY CALLSIGN ASC"

      Case ClassAward.DatabaseAward.EURA_REGIONS
        QueryDatabase = "SELECT DISTINCT eura AS REF,regname as REGIONS,NATION,VALID_FROM AS [VALID FROM]"
        QueryDatabase &= " FROM EURA ORDER BY EURA ASC"

      Case ClassAward.DatabaseAward.CROATIAN_COUNTIES
        QueryDatabase = "SELECT DISTINCT county AS REF FROM cca ORDER BY county ASC"

      Case ClassAward.DatabaseAward.HUNGARIAN_COUNTIES
        QueryDatabase = "SELECT DISTINCT HA_county AS REF,REGNAME AS [REGION],PREFIX,"
        QueryDatabase &= "EURA FROM HUNGARY ORDER BY HA_county ASC"

      Case ClassAward.DatabaseAward.JAPAN_CENTURY_CITIES
        QueryDatabase = "SELECT DISTINCT jcc_code AS REF,CITY,valid_until AS [VALID UNTIL],DELETED"
        QueryDatabase &= " FROM JCC ORDER BY JCC_CODE ASC"

      Case ClassAward.DatabaseAward.JAPAN_CENTURY_GUNS
        QueryDatabase = "SELECT DISTINCT jcg_code AS REF,GUN,valid_until AS [VALID UNTIL],DELETED"
        QueryDatabase &= " FROM jcg ORDER BY jcg_code ASC"

      Case ClassAward.DatabaseAward.WORLD_LIGHTHOUSE_ON_AIR
        QueryDatabase = "SELECT distinct REF_WLOTA AS REF,descrizione as DESCRIPTION,IOTA FROM WLOTA"
        QueryDatabase &= " ORDER BY REF_WLOTA ASC"

      Case ClassAward.DatabaseAward.SUMMITS_ON_THE_AIR
        QueryDatabase = "SELECT distinct REF_sota AS REF,descrizione as DESCRIPTION,Points from sota"
        QueryDatabase &= " ORDER BY REF_sota ASC"

      Case ClassAward.DatabaseAward.JAPAN_ISLAND_AWARD
        QueryDatabase = "SELECT distinct REF_JIA AS REF,descrizione as DESCRIPTION,JCG_CODE,JCC_CODE,NR from JIA"
        QueryDatabase &= " ORDER BY REF_JIA ASC"

      Case ClassAward.DatabaseAward.RUSSIAN_ROBINSON_AWARD
        QueryDatabase = "SELECT distinct REF_RRA AS REF,descrizione as DESCRIPTION,IOTA,OBL_CODE AS OBLAST,PRFX from RRA"
        QueryDatabase &= " ORDER BY REF_RRA ASC"

      Case ClassAward.DatabaseAward.PORTUGUESE_ISLANDS_PLAQUE
        ' The PIP and DIP lists share the PIPDIP table, each taking a different column as REF and
        ' as sort key.
        QueryDatabase = "SELECT distinct PIP AS REF,descrizione as DESCRIPTION,IOTA,EURA,VALID_UNTIL AS [VALID UNTIL] from PIPDIP"
        QueryDatabase &= " ORDER BY PIP ASC"

      Case ClassAward.DatabaseAward.DIPLOMA_DAS_ILHAS_PORTUGUESAS
        QueryDatabase = "SELECT distinct DIP AS REF,descrizione as DESCRIPTION,IOTA,EURA,VALID_UNTIL AS [VALID UNTIL] from PIPDIP"
        QueryDatabase &= " ORDER BY DIP ASC"

      Case ClassAward.DatabaseAward.DIPLOME_ILES_FRANCAISES_OUTREMER
        QueryDatabase = "SELECT distinct REF_DIFO AS REF,descrizione as DESCRIPTION,IOTA,EURA from DIFO"
        QueryDatabase &= " ORDER BY REF_DIFO ASC"

      Case ClassAward.DatabaseAward.SP_ISLANDS_AWARDS_POLAND
        QueryDatabase = "SELECT distinct REF_SPIA AS REF,descrizione as DESCRIPTION,IOTA,EURA from SPIA"
        QueryDatabase &= " ORDER BY REF_SPIA ASC"

      Case ClassAward.DatabaseAward.ROMANIAN_COUNTIES
        QueryDatabase = "SELECT distinct REF_COUNTY AS REF,NAME as DESCRIPTION,EURA,AREA,FROM_ZIP AS [FROM ZIP],TO_ZIP AS [TO ZIP] from RO_AWD"
        QueryDatabase &= " ORDER BY REF_COUNTY ASC"

      Case ClassAward.DatabaseAward.COMMONWEALTH_CENTURY_CLUB
        QueryDatabase = "SELECT distinct CALLAREA AS REF,CONT,PREFIX,VALIDBEFORE AS [VALID BEFORE],VALIDAFTER AS [VALID AFTER] FROM CCC"
        QueryDatabase &= " ORDER BY CALLAREA ASC"

      Case ClassAward.DatabaseAward.VOLCANIC_ENVIRONMENTS_AWARD
        QueryDatabase = "SELECT distinct REF_DAV AS REF,DESCRIZIONE AS DESCRIPTION,COUNTRY,PROV FROM DAV"
        QueryDatabase &= " ORDER BY REF_DAV ASC"

      Case ClassAward.DatabaseAward.WORLD_VOLCANOES_AWARD
        QueryDatabase = "SELECT distinct REF_WVA AS REF,NAME AS DESCRIPTION,IOTA,WFF,EURA FROM WVA"
        QueryDatabase &= " ORDER BY REF_WVA ASC"

      Case ClassAward.DatabaseAward.INSUBRIA_ABBEYS
        QueryDatabase = "SELECT distinct REF_DAIN AS REF,NAME AS DESCRIPTION,TOWN,PROV FROM DAIN"
        QueryDatabase &= " ORDER BY REF_DAIN ASC"

      Case ClassAward.DatabaseAward.SWISS_ABBEYS
        QueryDatabase = "SELECT distinct REF_DAS AS REF,NAME AS DESCRIPTION,TOWN,PROV FROM DAS"
        QueryDatabase &= " ORDER BY REF_DAS ASC"

      Case ClassAward.DatabaseAward.POLAND_AWARDS
        QueryDatabase = "SELECT distinct codep AS REF,POWIAT,WOJEWODZTWO,EURA,codew AS [CODE W],"
        QueryDatabase &= "PGA1 AS [PGA(1)],G_NAME1 AS [GMINA(1)],PGA2 AS [PGA(2)],G_NAME2 AS [GMINA(2)]"
        ' Rows with a null codep are left out, so every row has a REF to search and find.
        QueryDatabase &= " FROM POLAND where not codep is null ORDER BY codep asc"

      Case ClassAward.DatabaseAward.GREEK_ISLANDS
        QueryDatabase = "SELECT distinct REFERENCE AS REF,NAME AS DESCRIPTION,IOTA,EURA,MIA FROM GIOTA"
        QueryDatabase &= " ORDER BY REFERENCE ASC"

      Case ClassAward.DatabaseAward.SPANISH_VERTICES_GEODESICOS
        QueryDatabase = "SELECT distinct ref_vg as REF,name as DESCRIPTION,REFDME AS [REF DME],PROVINCIA AS PROV,EURA,IOTA"
        QueryDatabase &= " from dvge ORDER BY REF_VG ASC"

      Case ClassAward.DatabaseAward.CASTLES_IN_THE_WORLD
        QueryDatabase = "SELECT distinct WCA as REF,name as CASTLE,QTH AS LOCATION"
        QueryDatabase &= " from WCA ORDER BY WCA ASC"

      Case ClassAward.DatabaseAward.CZECH_COUNTIES
        QueryDatabase = "SELECT distinct COUNTY as REF,REGNAME AS REGION,OKCODE AS CODE,EURA"
        QueryDatabase &= " from CZECH ORDER BY COUNTY ASC"

      Case ClassAward.DatabaseAward.SLOVAKIA_DISTRICTS
        QueryDatabase = "SELECT distinct DISTRICT as REF,REGNAME AS REGION,OMCODE AS CODE,EURA"
        QueryDatabase &= " from SLOVAKIA ORDER BY DISTRICT ASC"

      Case ClassAward.DatabaseAward.ITALIAN_ARI_SECTIONS
        ' Sorted by name rather than by REF, so a prefix search on REF picks the first match in
        ' name order.
        QueryDatabase = "SELECT distinct ref_asc AS REF,name as [ARI SECTION]"
        QueryDatabase &= " FROM asc_award ORDER BY  NAME asc"

      Case ClassAward.DatabaseAward.WORLD_HERITAGE_SITES
        QueryDatabase = "SELECT distinct ref_whsa AS REF,DESCRIPTION,COUNTRY,IOTA,EURA,WWL"
        QueryDatabase &= " FROM WHSA ORDER BY REF_WHSA asc"

      Case ClassAward.DatabaseAward.DIPLOMA_ITALIANO_ARCHEOLOGICO
        QueryDatabase = "SELECT distinct ref_dia AS REF,DENOMINAZIONE AS DESCRIPTION,QTH,PROV,EURA"
        QueryDatabase &= " FROM DIA ORDER BY REF_DIA asc"

      Case ClassAward.DatabaseAward.DIPLOMA_VESTIGIA_ROMANE
        QueryDatabase = "SELECT distinct ref_DVR AS REF,DENOMINAZIONE AS DESCRIPTION,INDIRIZZO,QTH,PROV,EURA"
        QueryDatabase &= " FROM DVR ORDER BY REF_DVR asc"

      Case ClassAward.DatabaseAward.DIPLOMA_ERMITAS_ESPANOLAS
        QueryDatabase = "SELECT distinct refDEE AS REF,ERMITA AS DESCRIPTION,REFDME AS DME,MUNICIPIO,TPEA,EAPROV AS PROV,EURA"
        QueryDatabase &= " FROM DEE ORDER BY REFDEE asc"

      Case ClassAward.DatabaseAward.EURA_COUNTIES
        QueryDatabase = "SELECT distinct reference as REF,DESCRIPTION,PFX"
        QueryDatabase &= " FROM EUCC ORDER BY REFERENCE asc"

    End Select
  End Function

  ''' <summary>
  ''' Loading runs only from this button, not on a list change, so a new choice shows an empty,
  ''' hidden grid until it is clicked.
  ''' </summary>
  Private Sub BtnView_Click(sender As Object, e As EventArgs) Handles BtnView.Click
    Call LoadDB()
  End Sub

  Private Sub CmbDatabase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbDatabase.SelectedIndexChanged
    ' The index is cast straight to the enum, which equals the chosen name only while the enum's
    ' values run 0, 1, 2 and so on without gaps, matching the value order GetNames used to fill
    ' the combo.
    Mydb = CType(CmbDatabase.SelectedIndex, ClassAward.DatabaseAward)
    btnfind.Enabled = False
    ' Tears down the previous list the same way LoadDB does, so grid, navigator and searching stay
    ' empty and disabled until the new list is loaded.
    GridDB.Visible = False
    GridDB.DataSource = Nothing
    If Not (dv Is Nothing) Then
      dv.Dispose()
    End If
    If Not (MyBindingSource Is Nothing) Then
      MyBindingSource.Dispose()
    End If
    If Not (BNav.BindingSource Is Nothing) Then
      BNav.BindingSource = Nothing
    End If
  End Sub

  ''' <summary>
  ''' The split button's own click removes any filter a search left, showing the whole list again;
  ''' before a first load dv is Nothing and the Try swallows the error.
  ''' </summary>
  Private Sub btnfind_ButtonClick(sender As Object, e As EventArgs) Handles btnfind.ButtonClick
    Try
      dv.RowFilter = ""
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Moves the shared current row to the row whose REF equals item exactly; the find handlers first
  ''' replace the typed prefix with the full REF of the first filtered row, so the exact search can
  ''' succeed.
  ''' </summary>
  Private Sub LocalizzaRicerca(item As String)
    MyBindingSource.DataSource = dv
    ' For example, typing IIA-0 over references IIA-001 and IIA-002 leaves both rows in the view,
    ' item becomes IIA-001 and Find returns 0. If nothing matched, item is still the typed text,
    ' Find returns -1 and the not-found message appears.
    Dim foundIndex As Integer = MyBindingSource.Find("ref", item)
    If foundIndex >= 0 Then
      MyBindingSource.Position = foundIndex
    Else
      MsgBox(BBL.GetResource("StringNoFound"), MsgBoxStyle.Exclamation)
    End If
    ' Returns focus to the grid so the found row can be browsed with the keyboard.
    GridDB.Select()
  End Sub

  ''' <summary>
  ''' Searches the REF column for references starting with the input; an empty or cancelled InputBox
  ''' gives an empty string and skips the search.
  ''' </summary>
  Private Sub Btnfindref_Click(sender As Object, e As EventArgs) Handles Btnfindref.Click
    Dim item As String
    item = InputBox(Btnfindref.Text)

    If item <> "" Then
      Try
        ' Doubling single quotes keeps a quote in the input inside the filter's string literal,
        ' and the trailing % makes a prefix match: O'B becomes ref like 'O''B%'.
        Dim filtro As String = "ref like '" + item.Trim.Replace("'", "''") + "%'"
        dv.RowFilter = filtro
        ' Without a match item keeps the typed text, which LocalizzaRicerca then fails to find and
        ' reports.
        If dv.Count > 0 Then
          item = dv(0)("ref").ToString
        End If
      Catch ex As Exception
      End Try
      Call LocalizzaRicerca(item)
    End If

  End Sub

  ''' <summary>
  ''' Same prefix search on LOCATION, shown only for lists whose query has a LOCATION column; the
  ''' chosen row is still identified by its REF.
  ''' </summary>
  Private Sub BtnfindLocation_Click(sender As Object, e As EventArgs) Handles BtnfindLocation.Click
    Dim item As String
    item = InputBox(BtnfindLocation.Text)
    If item <> "" Then
      Try
        Dim filtro As String = ""
        filtro = "location like '" + item.Trim.Replace("'", "''") + "%'"
        dv.RowFilter = filtro
        If dv.Count > 0 Then
          item = dv(0)("ref").ToString
        End If
      Catch ex As Exception
      End Try
      Call LocalizzaRicerca(item)
    End If

  End Sub

  ''' <summary>
  ''' Prefix search on LAKE, shown only for ITALIAN_LAKES and SWISS_LAKES, the two queries with a
  ''' LAKE column.
  ''' </summary>
  Private Sub BtnfindLake_Click(sender As Object, e As EventArgs) Handles BtnfindLake.Click
    Dim item As String
    item = InputBox(BtnfindLake.Text)
    If item <> "" Then
      Try
        Dim filtro As String = ""
        filtro = "lake like '" + item.Trim.Replace("'", "''") + "%'"
        dv.RowFilter = filtro
        If dv.Count > 0 Then
          item = dv(0)("ref").ToString
        End If
      Catch ex As Exception
      End Try
      Call LocalizzaRicerca(item)
    End If

  End Sub

  ''' <summary>
  ''' Searches CASTLE when the table has that column and ABBEY otherwise, so the same button serves
  ''' the castle lists and ITALIAN_ABBEYS.
  ''' </summary>
  Private Sub BtnfindCastle_Click(sender As Object, e As EventArgs) Handles BtnfindCastle.Click
    Dim item As String
    item = InputBox(BtnfindCastle.Text)
    If item <> "" Then
      Dim filtro As String = ""
      Try
        filtro = If(dv.Table.Columns.Contains("castle"), "castle", "abbey") + " like '" + item.Trim.Replace("'", "''") + "%'"
        dv.RowFilter = filtro
        If dv.Count > 0 Then
          item = dv(0)("ref").ToString
        Else
          ' With no match the filter is cleared and the search repeated on ABBEY; on a table
          ' without an ABBEY column that filter throws and the Catch leaves item as typed.
          dv.RowFilter = ""
          filtro = "abbey like '" + item.Trim.Replace("'", "''") + "%'"
          dv.RowFilter = filtro
          If dv.Count > 0 Then
            item = dv(0)("ref").ToString
          End If
        End If
      Catch ex As Exception
      End Try
      Call LocalizzaRicerca(item)
    End If
  End Sub

  ''' <summary>
  ''' Shown for island lists; whichever attempt matches passes the first row's REF to
  ''' LocalizzaRicerca, otherwise the typed text goes there unchanged.
  ''' </summary>
  Private Sub BtnfindIsland_Click(sender As Object, e As EventArgs) Handles BtnfindIsland.Click
    Dim item As String
    item = InputBox(BtnfindIsland.Text)
    If item <> "" Then
      Dim filtro As String = ""
      Try
        ' REF is tried first so an island reference typed here still works. The island or group name
        ' is only searched when no reference starts with the input.
        filtro = "ref like '" + item.Trim.Replace("'", "''") + "%'"
        dv.RowFilter = filtro
        If dv.Count > 0 Then
          item = dv(0)("ref").ToString
        Else
          ' Only the IOTA query has an [Islands Group] column, bracketed in the filter because the
          ' name contains a space; every other list is searched on ISLAND.
          filtro = If(dv.Table.Columns.Contains("Islands Group"), "[Islands Group]", "island") + " like '" + item.Trim.Replace("'", "''") + "%'"
          dv.RowFilter = filtro
          If dv.Count > 0 Then
            item = dv(0)("ref").ToString
          End If
        End If
      Catch ex As Exception
      End Try
      Call LocalizzaRicerca(item)
    End If
  End Sub

  ''' <summary>
  ''' Prefix search on DESCRIPTION, shown only for lists whose query has a DESCRIPTION column.
  ''' </summary>
  Private Sub BtnfindDescr_Click(sender As Object, e As EventArgs) Handles BtnfindDescr.Click
    Dim item As String
    item = InputBox(BtnfindDescr.Text)
    If item <> "" Then
      Try
        Dim filtro As String = ""
        filtro = "description like '" + item.Trim.Replace("'", "''") + "%'"
        dv.RowFilter = filtro
        If dv.Count > 0 Then
          item = dv(0)("ref").ToString
        End If
      Catch ex As Exception
      End Try
      Call LocalizzaRicerca(item)
    End If
  End Sub

  ''' <summary>
  ''' Passes the grid as it stands, with any filter a search left, and the list name from the combo
  ''' to ClassPrint; with no rows it returns without printing, and any exception from printing is
  ''' ignored.
  ''' </summary>
  Private Sub BtnPreview_Click(sender As Object, e As EventArgs) Handles BtnPreview.Click
    Try
      If GridDB.Rows.Count = 0 Then
        Exit Sub
      End If
      ClassPrint.Print_DataGridView(GridDB, CmbDatabase.Text)
    Catch ex As Exception
    End Try
  End Sub

End Class
