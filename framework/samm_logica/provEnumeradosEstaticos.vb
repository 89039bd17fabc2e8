Namespace samm_logica.comun

    ''' <summary>Campos de la orden de trabajo que el parámetro CamposOT (lista de códigos) muestra.</summary>
    Public Class provEnumeradosEstaticos
        Public Enum provCampos
            zona = 1
            contacto = 2
            codigo = 3
            ubicacion = 4
            fechaSugerida = 5
            cargo = 6
            coordinador = 7
            departamento = 8
            duracionEstimada = 9
            email = 10
            fax = 11
            fechaCompromiso = 12
            id_tercero_proveedor = 13
            informeInicial = 14
            nombreContacto = 15
            reclamacionFabrica = 16
            reparacionEnTaller = 17
            sistema = 18
            telefono = 19
        End Enum

        ''' <summary>Los tipos de documento de órdenes (doc_tipoDocumento.id), cada uno con su subtipo preferido.</summary>
        Public Enum provTiposDocumentos
            ot = 2
            interventor = 20
            ot_contabilidad = 21
            ot_prov_sud = 22
            ot_proveedor = 23
            OT_Evaluacion = 24
            ot_solicitud = 25
            ot_tecnologia = 26
        End Enum
    End Class

End Namespace
