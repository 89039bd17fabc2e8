Imports capadatos
Imports samm_logica

Namespace samm_web

    ''' <summary>
    ''' Formulario de los terceros (controles/formsV|formsH|formsN/ter_tercero.ascx): el formulario genérico de la tabla con su
    ''' regla: la identificación (tercero_nit) no se repite entre los terceros activos de la empresa.
    ''' </summary>
    Public Class formularioTercero
        Inherits formularioGenerico

        Protected Overrides Function f_str_validar(ByVal p_obj_registro As samm_datos.tabla) As String
            With CType(p_obj_registro, samm_datos.ter_tercero)
                Dim l_str_existente As String = Tercero.f_str_nitExistente(.a_int_id, .a_str_tercero_nit, web.f_str_empresaActual("ter_tercero"), False)
                Return If(l_str_existente = "", "", Resources.res_mensajes.nitInvalido & ": " & l_str_existente)
            End With
        End Function
    End Class

End Namespace
