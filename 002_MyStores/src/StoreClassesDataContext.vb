' Maps the Store database for LINQ to SQL: a DataContext subclass exposes the Products table and
' three stored procedures that delete, insert and update products. Every constructor passes the
' shared attribute mapping source unless the caller supplies its own, and each runs the OnCreated
' hook after the base setup. Each procedure wrapper hands its own method metadata and arguments to
' ExecuteMethodCall. That call reads the Function and Parameter attributes to build the database
' call, and the wrapper returns the procedure's return value as an Integer.
#Region "Option Statements"

Option Strict On
Option Explicit On

#End Region

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.Reflection


<Global.System.Data.Linq.Mapping.DatabaseAttribute(Name:="Store")>  _
Partial Public Class StoreClassesDataContext
    Inherits System.Data.Linq.DataContext
    
    ''' <summary>
    ''' Shared by all instances so the mapping read from the attributes is built once, not per
    ''' context.
    ''' </summary>
    Private Shared mappingSource As System.Data.Linq.Mapping.MappingSource = New AttributeMappingSource()
    
    #Region "Extensibility Method Definitions"
    Partial Private Sub OnCreated()
    End Sub
    #End Region
    
    Public Sub New()
        ' The parameterless form takes its connection string from the application settings.
        MyBase.New(My.MySettings.Default.StoreConnectionString, mappingSource)
        OnCreated
    End Sub
    
    Public Sub New(ByVal connection As String)
        MyBase.New(connection, mappingSource)
        OnCreated
    End Sub
    
    Public Sub New(ByVal connection As System.Data.IDbConnection)
        MyBase.New(connection, mappingSource)
        OnCreated
    End Sub
    
    Public Sub New(ByVal connection As String, ByVal mappingSource As System.Data.Linq.Mapping.MappingSource)
        MyBase.New(connection, mappingSource)
        OnCreated
    End Sub
    
    Public Sub New(ByVal connection As System.Data.IDbConnection, ByVal mappingSource As System.Data.Linq.Mapping.MappingSource)
        MyBase.New(connection, mappingSource)
        OnCreated
    End Sub
    
    Public ReadOnly Property Products() As System.Data.Linq.Table(Of Product)
        Get
            ' Queries over this table run only when enumerated, for example when the grid binds to
            ' them.
            Return Me.GetTable(Of Product)
        End Get
    End Property
    
    <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.DeleteProducts")>  _
    Public Function DeleteProducts(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal iD As System.Nullable(Of Integer)) As Integer
        ' GetCurrentMethod supplies this method's metadata, so its attributes map the call to
        ' dbo.DeleteProducts with an Int parameter. A Nothing ID is sent as a database NULL.
        Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), iD)
        Return CType(result.ReturnValue,Integer)
    End Function
    
    <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.InsertProducts")>  _
    Public Function InsertProducts(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Product_name", DbType:="NVarChar(50)")> ByVal product_name As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Price", DbType:="SmallInt")> ByVal price As System.Nullable(Of Short)) As Integer
        Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), product_name, price)
        Return CType(result.ReturnValue,Integer)
    End Function
    
    <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.UpdateProducts")>  _
    Public Function UpdateProducts(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal iD As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Product_name", DbType:="NVarChar(50)")> ByVal product_name As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Price", DbType:="SmallInt")> ByVal price As System.Nullable(Of Short)) As Integer
        ' The arguments go in the same order as the mapped parameters: ID, name and price.
        Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), iD, product_name, price)
        Return CType(result.ReturnValue,Integer)
    End Function
End Class
