Option Explicit On 
Imports System
Imports System.Data.SqlClient
Imports Funcion.NumberToChar

Public Class parametros
    Public Nivel, CodUsurio, CodEmpresa, CodSucursal As Integer
    Public Usuario, Empresa, Sucursal As String
    Public CodBuscar As String
    Public CodBuscarCuenta As Int64
    Public NumBuscarCuenta As Int64
    Public NumBuscar As String
    Public TotalImporte As Decimal
    Public TotalImpuesto As Decimal
    Public TotalGrabada As Decimal
    Public MagicIVATable As DataTable
    Public CodigoBuscar As String
    Public NumeroBuscar As String
    Public DescripcionBuscar As String
    '-----------> Finanzas
    Public Campo1 As String
    Public Campo2 As String
    Public Campo3 As String
    Public Campo4 As String
End Class
