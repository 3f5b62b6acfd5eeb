' The AdventureWorksV3 Entity Data Model: its context and the SalesPerson entity.
Namespace Global.AdventureWorksV3Model

    Partial Public Class AdventureWorksV3
        Inherits Global.System.Data.Objects.ObjectContext

        ''' <summary>
        ''' Reads the named connection string from the application config; the base constructor
        ''' opens the store connection at once, so creating a context needs the database to be
        ''' reachable.
        ''' </summary>
        Public Sub New()
            MyBase.New(System.Configuration.ConfigurationManager.ConnectionStrings("AdventureWorksV3Model.AdventureWorksV3").ConnectionString)
        End Sub

        Public ReadOnly Property SalesPerson() As Global.System.Data.Objects.ObjectQuery(Of SalesPerson)
            Get
                ' A bare set name with no space in it is expanded to select every row of the
                ' SalesPerson table.
                Return GetQuery(Of SalesPerson)("SalesPerson")
            End Get
        End Property
    End Class

    Partial Public Class SalesPerson
        Inherits Global.System.Data.Objects.Entity

        ''' <summary>
        ''' This is the key property: the context identifies and updates a SalesPerson by this
        ''' value.
        ''' </summary>
        Public Property SalesPersonID As Integer
        Public Property FirstName As String
        Public Property MiddleName As String
        Public Property LastName As String
        Public Property Title As String
        Public Property HireDate As Date
        Public Property Bonus As Decimal
        Public Property SalesQuota As Nullable(Of Decimal)
        Public Property SalesYTD As Decimal
        Public Property SalesLastYear As Decimal
    End Class

End Namespace
