' A Windows form that shows sales-person records from an entity data model, either as
' comma-separated text in a text box or as rows in a DataGridView, and that can raise or lower
' bonuses in the database. The text button reads either through a raw map connection and data
' reader or through a typed entity query. The grid buttons all call FillDataGridView, which picks
' an all-rows or hire-date-filtered query, optionally saves a bonus change, and then binds and
' formats the grid. The text box and the grid share one screen area, and each handler toggles
' which of the two is visible.
Imports AdventureWorksV3Model
Imports System.Data.Common
Imports System.Data.Mapping
Imports System.Data.Objects
Imports System.Query
Imports System.Text

Public Class MainForm

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With dgvSalesPersons
            ' The grid takes the text box's size so that switching between the two views keeps the
            ' same area on the form.
            .Width = txtOutput.Width
            .Height = txtOutput.Height
        End With

    End Sub

    Private Sub btnSalesPersonsText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalesPersonsText.Click
        Me.Cursor = Cursors.WaitCursor
        ' Lets the wait cursor repaint before the blocking query runs on the UI thread.
        Application.DoEvents()

        Dim sSb As New Text.StringBuilder
        ' The header's column order must match the reader's field order, which the index checks in
        ' the loop below rely on.
        sSb.Append("SP ID, FirstName, MiddleName, LastName, Title, HireDate, Bonus, SalesQuota, SalesYTD, SalesLastYear" & vbCrLf)

        dgvSalesPersons.Visible = False
        txtOutput.Visible = True
        If chkUseMapConnection.Checked = True Then      ' Map connection
            Dim sMapConn As String
            sMapConn = System.Configuration.ConfigurationManager. _
                ConnectionStrings("AdventureWorksV3Model.AdventureWorksV3").ConnectionString

            ' open connection via MapConnection object for Reader execution
            Using conn As New MapConnection(sMapConn)
                Dim rdr As DbDataReader
                Dim cmd As MapCommand
                conn.Open()
                cmd = conn.CreateCommand
                ' SELECT VALUE returns whole SalesPerson entities, so the reader's fields follow
                ' the entity's property order rather than a named column list.
                cmd.CommandText = "SELECT VALUE sp FROM AdventureWorksV3Model.AdventureWorksV3.SalesPerson AS sp " & _
                                  "ORDER BY sp.LastName, sp.FirstName"

                ' SequentialAccess requires fields to be read in ascending order, and each one
                ' only once; the loop below reads rdr(i) exactly once per index, from 0 upward.
                rdr = cmd.ExecuteReader(CommandBehavior.SequentialAccess)
                While rdr.Read()
                    Dim sTemp As New StringBuilder
                    For i As Integer = 0 To rdr.FieldCount - 1
                        ' Fields 0 to 4 are written as plain text. Fields 1 and 2 are followed by
                        ' a space so first, middle and last names join into one name, and the
                        ' others by a comma. Field 5 is the hire date, and every later field is
                        ' treated as money.
                        If i < 5 Then
                            sTemp.Append(rdr(i).ToString)
                            If i = 1 Or i = 2 Then
                                sTemp.Append(" ")
                            Else
                                sTemp.Append(", ")
                            End If
                        ElseIf i = 5 Then
                            sTemp.Append(Format(rdr(i), "d") & ", ")
                        Else
                            Dim c As Object = rdr(i)
                            ' A null money value prints as "$0" instead of an empty cell, so each
                            ' line keeps its field count.
                            If IsDBNull(c) Then
                                sTemp.Append("$0")
                            Else
                                sTemp.Append(Format(c, "C0"))    ' money
                            End If
                            ' No separator after the last field, so each line ends cleanly before
                            ' the line break.
                            If i < rdr.FieldCount - 1 Then
                                sTemp.Append(", ")
                            End If

                        End If
                    Next
                    sTemp.Append(vbCrLf)
                    sSb.Append(sTemp.ToString)
                End While

                txtOutput.Text = sSb.ToString
                ' The reader is closed before its connection; the Using block then disposes the
                ' connection as well.
                rdr.Close()
                conn.Close()
            End Using

        Else    ' QUERY implementation
            Using context As New AdventureWorksV3
                ' Asking for the entity set by name returns every sales person. With no ORDER BY,
                ' rows come back in the store's order, unlike the sorted map-connection path.
                Dim objectQuery1 = context.GetQuery(Of SalesPerson)("SalesPerson")
                ' NoTracking leaves the entities unattached to the context, because this path only
                ' displays them.
                objectQuery1.MergeOption = MergeOption.NoTracking

                For Each sp As SalesPerson In objectQuery1
                    sSb.Append(sp.SalesPersonID.ToString & ", " & sp.FirstName & " " & sp.MiddleName & " " & _
                        sp.LastName & ", " & sp.Title & ", " & _
                        Format(sp.HireDate, "d") & ", " & _
                        Format(sp.Bonus, "C0") & ", " & _
                        Format(sp.SalesQuota, "C0") & ", " & _
                        Format(sp.SalesYTD, "C0") & ", " & _
                        Format(sp.SalesLastYear, "C0") & vbCrLf)

                    Dim ek As System.Data.EntityKey = sp.Key
                    Dim sEKey1 As String = ek.KeyValues(0).Key.ToString
                    Dim sEKey2 As String = ek.KeyValues(0).Value.ToString
                    Dim spRelationships As EntityRelationships = sp.Relationships

                Next

                txtOutput.Text = sSb.ToString
                ' An empty MiddleName leaves two spaces between first and last name. For example,
                ' a first name followed by two spaces and a last name collapses to one space.
                txtOutput.Text = Replace(txtOutput.Text, "  ", " ")
                sSb = Nothing
            End Using
        End If
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btnSalesPersonsDGV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalesPersonsDGV.Click
        ' False selects the unfiltered query, and 0 means no bonus change is saved.
        FillDataGridView(False, 0)
    End Sub

    Private Sub btnQualified_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQualified.Click
        FillDataGridView(True, 0)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' The spinner value is added to each qualifying bonus. The deduct button passes the same
        ' amount negated.
        FillDataGridView(True, nudBonus.Value)
    End Sub

    Private Sub btnDeduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeduct.Click
        FillDataGridView(True, -nudBonus.Value)
    End Sub

    Private Sub FillDataGridView(ByVal blnIsBonus As Boolean, ByVal decAdjustBonus As Decimal)
        Using context As New AdventureWorksV3Model.AdventureWorksV3
            Dim dHireCutoff As Date
            Dim blnOpenTxn As Boolean = False

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' The DataSource is cleared first because a data-bound grid does not allow Rows.Clear.
            ' Columns.Clear then lets binding regenerate columns for the new list.
            dgvSalesPersons.DataSource = Nothing
            dgvSalesPersons.Rows.Clear()
            dgvSalesPersons.Columns.Clear()
            dgvSalesPersons.Visible = True      ' necessary because SELECT output can switch to TEXT
            txtOutput.Visible = False

            If blnIsBonus = True Then
                blnOpenTxn = False
                If blnOpenTxn = True Then
                    dHireCutoff = Date.Today.AddYears(-CInt(nudYears.Value))
                    ' test TXN processing
                    Dim sps = From sp In context.SalesPerson _
                        Where sp.SalesPersonID > 1020 _
                        Select sp _
                        Order By sp.LastName, sp.FirstName

                    If decAdjustBonus <> 0 Then
                        For Each sp As SalesPerson In sps
                            sp.Bonus += 1000
                        Next
                        context.SaveChanges()
                    End If

                    dgvSalesPersons.DataSource = sps.ToList
                Else    ' STORED QUERY with parameters
                    ' The cutoff is today minus the years spinner, and the comparison is strict.
                    ' With the spinner at 5, only people hired more than five years before today
                    ' qualify.
                    Dim objectQuery = context.GetQuery(Of SalesPerson)( _
                            "SELECT VALUE sp " & _
                            "FROM AdventureWorksV3Model.AdventureWorksV3.SalesPerson AS sp " & _
                            "WHERE sp.HireDate < @date " & _
                            "ORDER BY sp.LastName, sp.FirstName", _
                            New QueryParameter("date", Date.Today.AddYears(-CInt(nudYears.Value))))

                    If decAdjustBonus <> 0 Then
                        ' Tracking must be on so that SaveChanges can see the bonus edits.
                        ' OverwriteChanges replaces any cached copies with current store values
                        ' before the amount is added.
                        objectQuery.MergeOption = MergeOption.OverwriteChanges
                        For Each sp As SalesPerson In objectQuery
                            sp.Bonus += decAdjustBonus
                        Next
                        context.SaveChanges()
                    Else    ' no bonus modification
                        objectQuery.MergeOption = MergeOption.NoTracking
                    End If

                    ' ToList runs the query again, so after a save the grid shows the bonuses as
                    ' stored.
                    dgvSalesPersons.DataSource = objectQuery.ToList
                End If
            Else

                ' switch to QUERY implementation
                Dim objectQuery1 = context.GetQuery(Of SalesPerson)("SalesPerson")
                If decAdjustBonus <> 0 Then
                    For Each sp As SalesPerson In objectQuery1
                        sp.Bonus += 1000
                    Next
                    context.SaveChanges()
                End If
                dgvSalesPersons.DataSource = objectQuery1.ToList
            End If

            If chkFormatColumns.Checked = True Then
                ' A column is hidden when its name occurs anywhere in this space-separated string.
                ' This is how the entity's Key, EntityState and Relationships properties are kept
                ' out of view.
                Dim sColSkip As String = "Key EntityState Relationships"
                With dgvSalesPersons
                    ' The row header is narrowed from the default width of 41 to 25.
                    .RowHeadersWidth = 25          ' set width of left RowHeader to narrow (default 41)
                    For i As Integer = 0 To .Columns.Count - 1
                        If sColSkip.Contains(.Columns(i).Name) Then
                            .Columns(i).Visible = False
                        Else
                            .Columns(i).Width = 75
                        End If
                    Next

                    ' Columns are looked up by the property names that binding generated, and
                    ' DisplayIndex reorders them on screen without changing their index.
                    With .Columns("SalesPersonID")
                        .DisplayIndex = 0
                        .HeaderText = "ID"
                        .Width = 35
                    End With
                    .Columns("FirstName").DisplayIndex = 1
                    .Columns("FirstName").Width = 57
                    .Columns("MiddleName").DisplayIndex = 2
                    .Columns("MiddleName").Width = 72
                    .Columns("LastName").DisplayIndex = 3
                    .Columns("LastName").Width = 100
                    .Columns("Title").DisplayIndex = 4
                    .Columns("Title").Width = 155
                    With .Columns("HireDate")
                        .DisplayIndex = 5
                        .DefaultCellStyle.Format = "d"
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With

                    With .Columns("Bonus")
                        .DisplayIndex = 6
                        .Width = 50
                        .DefaultCellStyle.Format = "C0"
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    ' SalesLastYear is placed before SalesQuota and SalesYTD in display order,
                    ' unlike the text view, where it comes last.
                    With .Columns("SalesLastYear")
                        .Width = 80
                        .DisplayIndex = 7
                        .DefaultCellStyle.Format = "C0"
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With

                    With .Columns("SalesQuota")
                        .DisplayIndex = 8
                        .DefaultCellStyle.Format = "C0"
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns("SalesYTD")
                        .DisplayIndex = 9
                        .DefaultCellStyle.Format = "C0"
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    ' With at least one row, the default selection in column 0 is moved to the
                    ' ID column, which is shown first.
                    If .Rows.Count > 0 Then
                        .Item(0, 0).Selected = False
                        .Item(.Columns("SalesPersonID").Index, 0).Selected = True
                    End If
                End With
            End If

            Me.Cursor = Cursors.Default

        End Using

        Dim blnRunLinqSample As Boolean = False
        If blnRunLinqSample Then
            Using context2 As New AdventureWorksV3Model.AdventureWorksV3
                ' When the flag is set, a separate context lists people hired after a fixed date
                ' to the console, independent of the grid.
                Dim queryExpression = (From p In context2.SalesPerson _
                                      Where p.HireDate > New Date(2002, 1, 1) _
                                      Select p)
                For Each sp As SalesPerson In queryExpression
                    Console.WriteLine("{0} {1}", sp.FirstName, sp.LastName)
                Next
            End Using
        End If
    End Sub
End Class
