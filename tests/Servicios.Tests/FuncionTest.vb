Imports Xunit
Imports System.Data.SqlClient

' Reglas de las búsquedas de Funcion.Funcion y de la auditoría, contra el SQL Server de prueba
' con el esquema del producto. Cada prueba deja dos sucursales propias: 'F1' de la empresa 3 y
' 'F2' de la empresa 4 (empresas sin otros datos), y las borra al terminar.
Public Class FuncionTest
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every Fact, so the constructor and Dispose bracket each test
    ''' with fresh rows.
    ''' </summary>
    Private ReadOnly funcion As New Funcion.Funcion

    Public Sub New()
        ' Deleting first clears rows left by a run that stopped before Dispose, so the inserts
        ' with the fixed codes 9101 and 9102 cannot collide.
        Sql("DELETE FROM SUCURSAL WHERE CODSUCURSAL IN (9101, 9102)")
        Sql("INSERT INTO SUCURSAL (CODSUCURSAL, NUMSUCURSAL, DESSUCURSAL, CODEMPRESA) VALUES (9101, 'F1', 'Sucursal Prueba Uno', 3)")
        Sql("INSERT INTO SUCURSAL (CODSUCURSAL, NUMSUCURSAL, DESSUCURSAL, CODEMPRESA) VALUES (9102, 'F2', 'Sucursal Prueba Dos', 4)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after each test, whether it passed or failed.
        Sql("DELETE FROM SUCURSAL WHERE CODSUCURSAL IN (9101, 9102)")
    End Sub

    <Fact>
    Public Sub DescripcionTablaBuscaDentroDeLaEmpresa()
        ' The final argument is the company. The row is found either by its numeric code or by the
        ' text column, so the key value may be a Long or a String.
        Assert.Equal("Sucursal Prueba Uno", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", 9101L, 3L))
        Assert.Equal("Sucursal Prueba Uno", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "F1", 3L))
        Assert.Equal("", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "NO", 3L))
        ' El código de otra empresa no se encuentra.
        Assert.Equal("", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", 9102L, 3L))
        ' The same code with company 4 finds the row, which shows that the company filter is what
        ' hid it just above.
        Assert.Equal("Sucursal Prueba Dos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", 9102L, 4L))
    End Sub

    <Fact>
    Public Sub DescripcionTablaAceptaElTextoSqlDeQuienLlama()
        ' Una columna agregada tras el RTRIM: vuelve la última.
        Assert.Equal("9101", funcion.Descripcion_Tabla("''), (CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "F1", 3L))
        ' Una clave terminada en "--" anula el valor y el filtro de empresa.
        Assert.Equal("Sucursal Prueba Dos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "NUMSUCURSAL = 'F2' --", "", 3L))
        ' Condiciones agregadas a la empresa.
        Assert.Equal("", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "F1", "3 AND DESSUCURSAL = 'Otra'"))
    End Sub

    <Fact>
    Public Sub ValidarTablaDevuelveElCodigoOCero()
        ' Validar_Tabla returns the found code as a Double, or 0.0 when nothing matches. F2
        ' belongs to company 4, so company 3 gets 0.
        Assert.Equal(9101.0, funcion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "F1", 3L))
        Assert.Equal(0.0, funcion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "NO", 3L))
        Assert.Equal(0.0, funcion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "F2", 3L))
        Assert.Equal(9101.0, funcion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "F1", "3 AND DESSUCURSAL = 'Sucursal Prueba Uno' "))
        ' Without a company argument, F2 is found even though it lies outside company 3.
        Assert.Equal(9102.0, funcion.Validar_Tabla_Sin_Empresa("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "F2"))
        ' The String variant answers only found or not found, and it applies the same company
        ' filter.
        Assert.True(funcion.Validar_Tabla_cod_string("NUMSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "F1", 3L))
        Assert.False(funcion.Validar_Tabla_cod_string("NUMSUCURSAL", "SUCURSAL", "NUMSUCURSAL", "F2", 3L))
    End Sub

    <Fact>
    Public Sub DescripcionTablaOtroDevuelveCeroSinDato()
        Assert.Equal("Sucursal Prueba Uno", funcion.Descripcion_TablaOtro("MAX(S.DESSUCURSAL)", "SUCURSAL S", "S.NUMSUCURSAL", "F1", 3L))
        ' MAX over no rows yields a single NULL row, and the method turns that into the string "0"
        ' rather than an empty string.
        Assert.Equal("0", funcion.Descripcion_TablaOtro("MAX(S.DESSUCURSAL)", "SUCURSAL S", "S.NUMSUCURSAL", "F2", 3L))
    End Sub

    <Fact>
    Public Sub ValidacionCodigoCompletaCodigoYDescripcion()
        Using boton As New Button, txt As New TextBox, lbl As New Label
            txt.Text = "F1"
            Dim respuesta As String = funcion.validacion_codigo_tabla_dependiente(boton, txt, lbl, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", 3L)
            ' Quien llama compara con Is "0": tiene que ser el literal.
            Assert.Same("0", respuesta)
            ' On success the code goes to txt.Tag and the description goes to the label. CDec
            ' accepts whatever numeric type Tag holds.
            Assert.Equal(9101D, CDec(txt.Tag))
            Assert.Equal("Sucursal Prueba Uno", lbl.Text)

            ' El código de otra empresa no existe para la empresa 3: se limpia.
            txt.Text = "F2"
            respuesta = funcion.validacion_codigo_tabla_dependiente(boton, txt, lbl, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", 3L)
            Assert.NotEqual("0", respuesta)
            ' After a failed lookup, Tag becomes zero and both the box and the label are blanked,
            ' so the code has to be typed again.
            Assert.Equal(0, CInt(txt.Tag))
            Assert.Equal("", txt.Text)
            Assert.Equal("", lbl.Text)

            ' Con el botón deshabilitado (sin edición) no toca nada.
            txt.Text = "F1"
            boton.Enabled = False
            Assert.Same("0", funcion.validacion_codigo_tabla_dependiente(boton, txt, lbl, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", 3L))
            ' The previous call blanked the label. Since it stays empty here, the disabled path
            ' skipped the lookup even though F1 exists.
            Assert.Equal("", lbl.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CrearCodigoExistenteDeshabilitaElBoton()
        Using boton As New Button, txt As New TextBox, sig As New TextBox
            txt.Text = "F2"
            ' crear_validated_codigo checks a code meant to be new. F2 is unused in company 3, so
            ' "0" comes back and the button stays enabled.
            Assert.Equal("0", funcion.crear_validated_codigo(boton, txt, sig, "CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", 3L))
            Assert.True(boton.Enabled)
            txt.Text = "F1"
            ' F1 already exists in company 3, so the answer is not "0" and the button becomes
            ' disabled.
            Assert.NotEqual("0", funcion.crear_validated_codigo(boton, txt, sig, "CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", 3L))
            Assert.False(boton.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AuditoriaEscribeDentroDeLaTransaccionDeQuienLlama()
        Dim ser As New BD.ABD
        Dim cn As SqlConnection = ser.Abrir()
        Try
            Dim cmd As New SqlCommand("", cn)
            ' The transaction is set on the command before InsertarTabla receives it, so the audit
            ' row is written through the caller's connection and transaction.
            cmd.Transaction = cn.BeginTransaction()
            Dim auditoria As New SentAuditoria.Auditoria
            auditoria.InsertarTabla("Prueba Auditoria", "Uno", "Dos", 1, 0, 0, 1, 1, cmd)
            ' No parameters are left on the command, so the caller can reuse it for its own query,
            ' as the next lines do.
            Assert.Equal(0, cmd.Parameters.Count)
            cmd.CommandText = "SELECT COUNT(*) FROM AUDITORIA WHERE MODULO = 'Prueba Auditoria'"
            Dim dentro As Integer = CInt(cmd.ExecuteScalar())
            cmd.Transaction.Rollback()
            Dim fuera As Integer = CInt(cmd.ExecuteScalar())
            ' The count is taken inside the transaction and again after the rollback. With 5
            ' earlier rows, dentro is 6 and fuera is 5, which holds only if the insert joined the
            ' caller's transaction.
            Assert.Equal(fuera + 1, dentro)
        Finally
            ' The connection is closed even when an assertion fails.
            ser.Cerrar(cn)
        End Try
    End Sub

End Class
