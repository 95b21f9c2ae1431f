-- The Store database (SQL Server, T-SQL).
CREATE TABLE Products (
    Product_id int IDENTITY(1,1) PRIMARY KEY,
    Product_name nvarchar(50),
    Price smallint
)
CREATE TABLE Customers (
    Customer_id int IDENTITY(1,1) PRIMARY KEY,
    Customer_name nvarchar(50)
)
CREATE TABLE Orders (
    Order_id int IDENTITY(1,1) PRIMARY KEY,
    Customer_id int,
    Order_date int
)
CREATE TABLE Orders_rows (
    Product_id int,
    Order_id int REFERENCES Orders (Order_id) ON DELETE CASCADE,
    Quantity int
)
GO
CREATE PROCEDURE dbo.InsertProducts @Product_name nvarchar(50), @Price smallint
AS
INSERT INTO Products (Product_name, Price) VALUES (@Product_name, @Price)
GO
CREATE PROCEDURE dbo.UpdateProducts @ID int, @Product_name nvarchar(50), @Price smallint
AS
UPDATE Products SET Product_name = @Product_name, Price = @Price WHERE Product_id = @ID
GO
CREATE PROCEDURE dbo.DeleteProducts @ID int
AS
DELETE FROM Products WHERE Product_id = @ID
GO
