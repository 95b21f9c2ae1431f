Imports System.IO

''' <summary>
''' Checks the typed Products table of StoreDataSet1 in memory only, with no database: finding rows
''' by key, temporary ids, the name length limit, null handling, typed events, and whether Clone and
''' XML keep the schema.
''' </summary>
Public Class StoreDataSet1Tests
    <Fact>
    Public Sub TypedRowsAreFoundByIdAndReadBack()
        Dim data As New StoreDataSet1
        Dim pen = data.Products.AddProductsRow("Pen", 15)
        data.Products.AddProductsRow("Book", 120)
        Dim found = data.Products.FindByProduct_id(pen.Product_id)
        Assert.Equal("Pen", found.Product_name)
        ' The literal is 15S because the typed Price is a Short, and Assert.Equal compares the
        ' type as well as the value.
        Assert.Equal(15S, found.Price)
        Assert.Equal(2, data.Products.Count)
    End Sub

    <Fact>
    Public Sub NewRowsGetTemporaryIdsAndIdsStayUnique()
        Dim products = New StoreDataSet1().Products
        ' New rows get ids counting down from -1 in steps of -1, so the first two rows are -1 and
        ' -2.
        Assert.Equal(-1, products.AddProductsRow("Pen", 1).Product_id)
        Assert.Equal(-2, products.AddProductsRow("Book", 2).Product_id)
        Dim copy = products.NewProductsRow()
        copy.Product_id = -1
        ' A second row with id -1 breaks the primary key on Product_id, so the add throws instead
        ' of keeping two rows with one key.
        Assert.Throws(Of ConstraintException)(Sub() products.AddProductsRow(copy))
        ' FindByProduct_id returns Nothing for a key that is absent rather than throwing.
        Assert.Null(products.FindByProduct_id(5))
    End Sub

    <Fact>
    Public Sub NameHoldsAtMostFiftyCharacters()
        Dim row = New StoreDataSet1().Products.AddProductsRow(New String("x"c, 50), 1)
        ' The column's MaxLength of 50 lets 50 characters through and makes the 51st an
        ' ArgumentException when it is assigned.
        Assert.Throws(Of ArgumentException)(Sub() row.Product_name = New String("x"c, 51))
    End Sub

    <Fact>
    Public Sub NullPriceIsReportedAndRefusedByTheTypedGetter()
        Dim row = New StoreDataSet1().Products.AddProductsRow("Pen", 3)
        Assert.False(row.IsPriceNull())
        row.SetPriceNull()
        Assert.True(row.IsPriceNull())
        ' The typed getters throw when the cell holds DBNull, so callers check IsPriceNull first,
        ' as the print page does before it draws a price.
        Assert.Throws(Of StrongTypingException)(Function() row.Price)
        row.SetProduct_nameNull()
        Assert.Throws(Of StrongTypingException)(Function() row.Product_name)
    End Sub

    <Fact>
    Public Sub TypedRowEventsFire()
        Dim products = New StoreDataSet1().Products
        Dim seen As New List(Of String)
        AddHandler products.ProductsRowChanged, Sub(s, e) seen.Add("changed " & e.Action.ToString() & " " & e.Row.Product_name)
        AddHandler products.ProductsRowDeleting, Sub(s, e) seen.Add("deleting " & e.Row.Product_name)
        AddHandler products.ProductsRowDeleted, Sub(s, e) seen.Add("deleted")
        Dim row = products.AddProductsRow("Pen", 3)
        products.RemoveProductsRow(row)
        ' Adding raises RowChanged with Action Add; removing raises Deleting while the row can
        ' still be read, then Deleted, and leaves the table empty.
        Assert.Equal({"changed Add Pen", "deleting Pen", "deleted"}, seen)
        Assert.Equal(0, products.Count)
    End Sub

    <Fact>
    Public Sub CloneAndXmlKeepTheTypedTable()
        Dim data As New StoreDataSet1
        data.Products.AddProductsRow("Pen", 15)
        Dim clone = CType(data.Clone(), StoreDataSet1)
        ' Clone copies the schema and none of the rows, so the clone starts empty but keeps the
        ' 50-character limit on names.
        Assert.Equal(0, clone.Products.Count)
        Assert.Equal(50, clone.Products.Product_nameColumn.MaxLength)

        Dim xml As New StringWriter
        ' WriteSchema puts the schema in the XML, so ReadXml can load it back into a fresh
        ' StoreDataSet1 and the pen keeps its temporary id of -1.
        data.WriteXml(xml, XmlWriteMode.WriteSchema)
        Dim copy As New StoreDataSet1
        copy.ReadXml(New StringReader(xml.ToString()))
        Assert.Equal("Pen", copy.Products.FindByProduct_id(-1).Product_name)
    End Sub
End Class
