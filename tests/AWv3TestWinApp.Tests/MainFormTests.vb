Imports System.Configuration
Imports System.Data.Common
Imports AWv3TestWinApp
Imports Npgsql
Imports Xunit

' Each job is run by clicking its button on a shown MainForm; what the form shows is checked
' against what the database then holds.
Public Class MainFormTests

    ''' <summary>
    ''' The text box's size is the reference for the grid as soon as the form is shown, before any
    ''' button is clicked.
    ''' </summary>
    <Fact>
    Public Sub LoadSizesTheGridLikeTheTextBox()
        Using form = OpenForm()
            Assert.Equal(form.txtOutput.Size, form.dgvSalesPersons.Size)
        End Using
    End Sub

    <Fact>
    Public Sub TextListsEveryRowAfterTheHeaderWithOneSpaceForAMissingMiddleName()
        Using form = OpenForm()
            form.btnSalesPersonsText.PerformClick()
            Dim lines = form.txtOutput.Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.StartsWith("SP ID, FirstName", lines(0))
            ' concat_ws skips a NULL middle name, so ID 7 with first name A, no middle name and
            ' last name B gives "7, A B" with one space.
            Dim names = Stored("SELECT salespersonid || ', ' || concat_ws(' ', firstname, middlename, lastname) FROM salesperson")
            ' Both sides are sorted, so the order of the lines doesn't matter; the first two
            ' comma-separated fields of each line are rejoined into the same "ID, names" form.
            Assert.Equal(names.Select(Function(row) CStr(row(0))).OrderBy(Function(name) name), _
                         lines.Skip(1).Select(Function(line) String.Join(", ", Fields(line).Take(2))).OrderBy(Function(name) name))
        End Using
    End Sub

    <Fact>
    Public Sub MapConnectionTextListsByNameInTheTextBoxAfterAGridJob()
        Using form = OpenForm()
            ' A grid job runs first, so the text job with the map connection has to bring the text
            ' box back into view and hide the grid.
            form.btnQualified.PerformClick()
            form.chkUseMapConnection.Checked = True
            form.btnSalesPersonsText.PerformClick()
            Assert.True(form.txtOutput.Visible)
            Assert.False(form.dgvSalesPersons.Visible)
            Dim rows = form.txtOutput.Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Skip(1).Select(AddressOf Fields)
            ' The IDs must come in the store's last-name, first-name order, one line per row after
            ' the header.
            Assert.Equal(Stored("SELECT salespersonid::text FROM salesperson ORDER BY lastname, firstname").Select(Function(row) CStr(row(0))), _
                         rows.Select(Function(fields) fields(0)))
            Dim noQuota = Stored("SELECT salespersonid::text FROM salesperson WHERE salesquota IS NULL")
            Assert.NotEmpty(noQuota)
            ' Single requires each such ID on exactly one line; the sixth field of that line must
            ' read $0.
            Assert.All(noQuota, Sub(row) Assert.Equal("$0", rows.Single(Function(fields) fields(0) = CStr(row(0)))(5)))
        End Using
    End Sub

    <Fact>
    Public Sub SalesPersonsDgvShowsEveryRowAndChangesNothing()
        Using form = OpenForm()
            Dim before = Bonuses()
            form.btnSalesPersonsDGV.PerformClick()
            ' Before and after the click the stored bonuses are equal, and the grid holds the same
            ' ID-to-bonus pairs.
            Assert.Equal(before, Bonuses())
            Assert.Equal(before, Grid(form))
        End Using
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(5)>
    Public Sub ShowQualifiedListsThoseHiredBeforeTheYearsAndChangesNothing(ByVal years As Integer)
        Using form = OpenForm()
            Dim before = Bonuses()
            form.nudYears.Value = years
            form.btnQualified.PerformClick()
            ' The keys are compared in order, so the grid has to list exactly the qualified rows,
            ' sorted by last name then first name.
            Assert.Equal(QualifiedIds(years), Grid(form).Keys)
            Assert.Equal(before, Bonuses())
        End Using
    End Sub

    <Theory>
    <InlineData("btnAdd", 1000, 1000)>
    <InlineData("btnAdd", 0, 0)>
    <InlineData("btnDeduct", 2000, -2000)>
    Public Sub BonusButtonsChangeTheStoredBonusOfTheListedRowsOnly(ByVal button As String, ByVal amount As Integer, ByVal change As Integer)
        Using form = OpenForm()
            Dim before = Bonuses()
            form.nudBonus.Value = amount
            form.nudYears.Value = 5
            ' The button is found by its name among the bonus group box's controls, so the
            ' InlineData names must match those controls.
            DirectCast(form.gbBonus.Controls(button), Button).PerformClick()
            Dim listed = QualifiedIds(5)
            Dim after = Bonuses()
            ' The expected bonuses add the signed change to listed IDs only: a listed bonus of 500
            ' becomes -1500 under btnDeduct with 2000, and an amount of 0 leaves every row as it
            ' was.
            Assert.Equal(before.ToDictionary(Function(pair) pair.Key, Function(pair) pair.Value + If(listed.Contains(pair.Key), change, 0)), after)
            Assert.Equal(listed, Grid(form).Keys)
            Assert.All(Grid(form), Sub(pair) Assert.Equal(after(pair.Key), pair.Value))
        End Using
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub FormatColumnsHidesKeyAndRelationshipsAndPutsIdFirst(ByVal formatted As Boolean)
        Using form = OpenForm()
            form.chkFormatColumns.Checked = formatted
            form.btnQualified.PerformClick()
            With form.dgvSalesPersons.Columns
                Assert.Equal(Not formatted, .Item("Key").Visible)
                Assert.Equal(Not formatted, .Item("Relationships").Visible)
                Assert.Equal(If(formatted, "ID", "SalesPersonID"), .Item("SalesPersonID").HeaderText)
                If formatted Then Assert.Equal(0, .Item("SalesPersonID").DisplayIndex)
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Showing the form runs its Load handler; callers dispose of it through Using.
    ''' </summary>
    Private Shared Function OpenForm() As MainForm
        Dim form As New MainForm()
        form.Show()
        Return form
    End Function

    Private Shared Function Fields(ByVal line As String) As String()
        Return line.Split({", "}, StringSplitOptions.None)
    End Function

    Private Shared Function Grid(ByVal form As MainForm) As Dictionary(Of Integer, Decimal)
        ' Rows are keyed by SalesPersonID, so a duplicated ID in the grid makes ToDictionary throw
        ' and fails the test.
        Return form.dgvSalesPersons.Rows.Cast(Of DataGridViewRow).ToDictionary( _
            Function(row) CInt(row.Cells("SalesPersonID").Value), Function(row) CDec(row.Cells("Bonus").Value))
    End Function

    Private Shared Function Bonuses() As Dictionary(Of Integer, Decimal)
        Return Stored("SELECT salespersonid, bonus FROM salesperson").ToDictionary(Function(row) CInt(row(0)), Function(row) CDec(row(1)))
    End Function

    Private Shared Function QualifiedIds(ByVal years As Integer) As List(Of Integer)
        ' The cutoff is today minus the years and the comparison is strict, so someone hired
        ' exactly on the cutoff date does not qualify.
        Return Stored("SELECT salespersonid FROM salesperson WHERE hiredate < @cutoff ORDER BY lastname, firstname", _
                      Date.Today.AddYears(-years)).Select(Function(row) CInt(row(0))).ToList()
    End Function

    ''' <summary>
    ''' Reads the store directly through Npgsql, using only the provider part of the same configured
    ''' connection string, so the checks see stored data rather than the context's entities.
    ''' </summary>
    Private Shared Function Stored(ByVal sql As String, Optional ByVal cutoff As Date = Nothing) As List(Of Object())
        Dim builder As New DbConnectionStringBuilder()
        builder.ConnectionString = ConfigurationManager.ConnectionStrings("AdventureWorksV3Model.AdventureWorksV3").ConnectionString
        Using connection As New NpgsqlConnection(CStr(builder("provider connection string"))), command As New NpgsqlCommand(sql, connection)
            ' cutoff is bound on every call, though only QualifiedIds' query refers to it.
            command.Parameters.AddWithValue("cutoff", cutoff)
            connection.Open()
            Dim rows As New List(Of Object())
            Using reader = command.ExecuteReader()
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    rows.Add(row)
                End While
            End Using
            Return rows
        End Using
    End Function
End Class
