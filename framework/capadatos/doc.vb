Imports System.Data.Common

' Tablas del módulo documentos y sus flujos (doc_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' doc_documento maps the central document row. Every typed document class further down
    ''' (alquiler, cotizacion, entrada, gasto, ordenCompra, ot, requisicion, salida, solicitud,
    ''' traslado) inherits from it, so the properties and the insert hook declared here apply to all
    ''' of them. Because of the Serializable attribute, a serializer that honours it also needs
    ''' tabla, and every field the object holds, to be serializable.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento
        Inherits tabla
        ''' <summary>
        ''' Passes only the user id to tabla. Neither constructor here does anything but forward its
        ''' arguments, so any setup of the row happens in the base class.
        ''' </summary>
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Takes the record id first and the user id second. Both are Integer, so swapped arguments
        ''' compile without a warning and would point the object at the wrong row. The same order
        ''' holds for every two-argument constructor in this file.
        ''' </summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>Todo documento nuevo, venga del camino que venga, toma aquí su número, estado inicial e historia (Documento.f_str_alCrearDocumento) y se recarga con ellos.</summary>
        Protected Overrides Function f_str_alInsertar() As String
            ' Hands the whole object and the user id held by tabla to the creation logic in one
            ' call. Whatever that logic needs, such as type, subtype or branch, must already be
            ' set on this object through the properties below before the insert runs.
            Dim l_str As String = samm_logica.Documento.f_str_alCrearDocumento(Me, m_int_idUsuario)
            ' The reload runs only on success. An empty string means no error was reported, and
            ' s_cargar with the row's own id reads back the values the creation logic wrote, so
            ' the caller's object matches the stored row. On a non-empty result nothing is
            ' reloaded, and the object keeps the values the caller set.
            If l_str = "" Then s_cargar(a_int_id)
            ' The text is returned unchanged, so the base insert and its caller see the same "" or
            ' error message. None of the derived document classes in this file overrides
            ' f_str_alInsertar, so each of them runs this same path.
            Return l_str
        End Function
        ''' <summary>
        ''' Each property maps to one column through the exact name string passed to f_dat, f_int,
        ''' f_dbl, f_str or f_bol, and to s_valor for writing. The property name and the string are
        ''' independent, so renaming a property does not rename its column. A typo in the string is
        ''' only caught when the base class looks the column up.
        ''' </summary>
        Public Property a_dat_fecha_fh As Date
            Get
                Return f_dat("fecha_fh")
            End Get
            Set(ByVal value As Date)
                s_valor("fecha_fh", value)
            End Set
        End Property
        ''' <summary>
        ''' Date is a value type in Visual Basic, so a Date property can never itself be Nothing.
        ''' How an empty column in the row is turned into a Date here is decided by f_dat.
        ''' </summary>
        Public Property a_dat_fechaCierre_ff As Date
            Get
                Return f_dat("fechaCierre_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaCierre_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' fechaLimite_fh and fechaSugerida_fh are separate columns. Nothing in this class compares
        ''' them with fecha_fh or with each other, so any ordering between these dates has to be
        ''' checked by the code that sets them.
        ''' </summary>
        Public Property a_dat_fechaLimite_fh As Date
            Get
                Return f_dat("fechaLimite_fh")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaLimite_fh", value)
            End Set
        End Property
        Public Property a_dat_fechaSugerida_fh As Date
            Get
                Return f_dat("fechaSugerida_fh")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaSugerida_fh", value)
            End Set
        End Property
        ''' <summary>
        ''' Amounts here are Double, and binary floating point cannot hold most decimal fractions
        ''' exactly. For example, 0.1 + 0.2 is not exactly 0.3, so comparisons of totals should
        ''' round first or allow a small tolerance.
        ''' </summary>
        Public Property a_dbl_costo As Double
            Get
                Return f_dbl("costo")
            End Get
            Set(ByVal value As Double)
                s_valor("costo", value)
            End Set
        End Property
        ''' <summary>
        ''' costoPlaneado, ivaPlaneado, subtotalPlaneado and totalPlaneado are four independent
        ''' columns. No property in this class derives one from the others, so whatever keeps them
        ''' consistent must write each one itself.
        ''' </summary>
        Public Property a_dbl_costoPlaneado As Double
            Get
                Return f_dbl("costoPlaneado")
            End Get
            Set(ByVal value As Double)
                s_valor("costoPlaneado", value)
            End Set
        End Property
        Public Property a_dbl_ivaPlaneado As Double
            Get
                Return f_dbl("ivaPlaneado")
            End Get
            Set(ByVal value As Double)
                s_valor("ivaPlaneado", value)
            End Set
        End Property
        Public Property a_dbl_subtotalPlaneado As Double
            Get
                Return f_dbl("subtotalPlaneado")
            End Get
            Set(ByVal value As Double)
                s_valor("subtotalPlaneado", value)
            End Set
        End Property
        ''' <summary>
        ''' total, like costo, is stored and read back as given. Setting it does not recalculate or
        ''' touch any other property of the object.
        ''' </summary>
        Public Property a_dbl_total As Double
            Get
                Return f_dbl("total")
            End Get
            Set(ByVal value As Double)
                s_valor("total", value)
            End Set
        End Property
        Public Property a_dbl_totalPlaneado As Double
            Get
                Return f_dbl("totalPlaneado")
            End Get
            Set(ByVal value As Double)
                s_valor("totalPlaneado", value)
            End Set
        End Property
        ''' <summary>
        ''' documento_numero is an ordinary Integer column with a public setter. The summary on
        ''' f_str_alInsertar says the number is assigned at creation and then reloaded, so a value
        ''' set here before an insert may be replaced by the reload.
        ''' </summary>
        Public Property a_int_documento_numero As Integer
            Get
                Return f_int("documento_numero")
            End Get
            Set(ByVal value As Integer)
                s_valor("documento_numero", value)
            End Set
        End Property
        Public Property a_int_id_departamentoSolicitud As Integer
            Get
                Return f_int("id_departamentoSolicitud")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_departamentoSolicitud", value)
            End Set
        End Property
        ''' <summary>
        ''' a_int_id_documento reads the column "id_documento" and is separate from a_int_id, the
        ''' row id that f_str_alInsertar passes to s_cargar. The two are not kept equal by anything
        ''' in this class.
        ''' </summary>
        Public Property a_int_id_documento As Integer
            Get
                Return f_int("id_documento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento", value)
            End Set
        End Property
        Public Property a_int_id_equipo As Integer
            Get
                Return f_int("id_equipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_equipo", value)
            End Set
        End Property
        ''' <summary>
        ''' The current state column. The same column name, "id_estadoTipoDocumento", is what
        ''' doc_documento_estadoTipoDocumento stores per history row. Nothing in this setter writes
        ''' a history row, so changing the state through this property alone leaves the history as
        ''' it was.
        ''' </summary>
        Public Property a_int_id_estadoTipoDocumento As Integer
            Get
                Return f_int("id_estadoTipoDocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_estadoTipoDocumento", value)
            End Set
        End Property
        Public Property a_int_id_moneda As Integer
            Get
                Return f_int("id_moneda")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_moneda", value)
            End Set
        End Property
        Public Property a_int_id_prioridadDocumento As Integer
            Get
                Return f_int("id_prioridadDocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_prioridadDocumento", value)
            End Set
        End Property
        Public Property a_int_id_subtipoDocumento As Integer
            Get
                Return f_int("id_subtipoDocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_subtipoDocumento", value)
            End Set
        End Property
        Public Property a_int_id_sucursal As Integer
            Get
                Return f_int("id_sucursal")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_sucursal", value)
            End Set
        End Property
        Public Property a_int_id_tercero_cliente As Integer
            Get
                Return f_int("id_tercero_cliente")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tercero_cliente", value)
            End Set
        End Property
        Public Property a_int_id_tercero_proveedor As Integer
            Get
                Return f_int("id_tercero_proveedor")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tercero_proveedor", value)
            End Set
        End Property
        ''' <summary>
        ''' The column string here is "id_tipodocumento" with a lowercase d.
        ''' doc_estadoTipoDocumento, doc_prioridadDocumento and doc_subtipoDocumento use
        ''' "id_tipoDocumento". Each string is passed exactly as written, so keep each spelling as
        ''' it is.
        ''' </summary>
        Public Property a_int_id_tipodocumento As Integer
            Get
                Return f_int("id_tipodocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipodocumento", value)
            End Set
        End Property
        Public Property a_int_id_usuario_recibe As Integer
            Get
                Return f_int("id_usuario_recibe")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usuario_recibe", value)
            End Set
        End Property
        Public Property a_int_id_zona As Integer
            Get
                Return f_int("id_zona")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_zona", value)
            End Set
        End Property
        ''' <summary>
        ''' Text columns are read through f_str and written through s_valor under their names. This
        ''' class applies no length limit, trimming or format check, for example on email or
        ''' telefono, so any such rule must come from the caller or the database.
        ''' </summary>
        Public Property a_str_asunto As String
            Get
                Return f_str("asunto")
            End Get
            Set(ByVal value As String)
                s_valor("asunto", value)
            End Set
        End Property
        Public Property a_str_cargo As String
            Get
                Return f_str("cargo")
            End Get
            Set(ByVal value As String)
                s_valor("cargo", value)
            End Set
        End Property
        Public Property a_str_contacto As String
            Get
                Return f_str("contacto")
            End Get
            Set(ByVal value As String)
                s_valor("contacto", value)
            End Set
        End Property
        ''' <summary>
        ''' Properties ending in _aux are ordinary read-write columns. Nothing here ties
        ''' a_str_departamentoSolicitud_aux to a_int_id_departamentoSolicitud, so setting one never
        ''' changes the other. The same holds for the other _aux and id pairs in this file.
        ''' </summary>
        Public Property a_str_departamentoSolicitud_aux As String
            Get
                Return f_str("departamentoSolicitud_aux")
            End Get
            Set(ByVal value As String)
                s_valor("departamentoSolicitud_aux", value)
            End Set
        End Property
        Public Property a_str_direccionEntrega As String
            Get
                Return f_str("direccionEntrega")
            End Get
            Set(ByVal value As String)
                s_valor("direccionEntrega", value)
            End Set
        End Property
        ''' <summary>
        ''' a_str_documento ("documento"), a_int_documento_numero ("documento_numero") and
        ''' a_str_prefijo ("prefijo") are three separate columns. The class neither builds one from
        ''' the others nor checks that they agree.
        ''' </summary>
        Public Property a_str_documento As String
            Get
                Return f_str("documento")
            End Get
            Set(ByVal value As String)
                s_valor("documento", value)
            End Set
        End Property
        Public Property a_str_email As String
            Get
                Return f_str("email")
            End Get
            Set(ByVal value As String)
                s_valor("email", value)
            End Set
        End Property
        Public Property a_str_equipo_aux As String
            Get
                Return f_str("equipo_aux")
            End Get
            Set(ByVal value As String)
                s_valor("equipo_aux", value)
            End Set
        End Property
        Public Property a_str_fax As String
            Get
                Return f_str("fax")
            End Get
            Set(ByVal value As String)
                s_valor("fax", value)
            End Set
        End Property
        Public Property a_str_motivoServicio As String
            Get
                Return f_str("motivoServicio")
            End Get
            Set(ByVal value As String)
                s_valor("motivoServicio", value)
            End Set
        End Property
        Public Property a_str_prefijo As String
            Get
                Return f_str("prefijo")
            End Get
            Set(ByVal value As String)
                s_valor("prefijo", value)
            End Set
        End Property
        Public Property a_str_prioridadDocumento_aux As String
            Get
                Return f_str("prioridadDocumento_aux")
            End Get
            Set(ByVal value As String)
                s_valor("prioridadDocumento_aux", value)
            End Set
        End Property
        Public Property a_str_solicitante As String
            Get
                Return f_str("solicitante")
            End Get
            Set(ByVal value As String)
                s_valor("solicitante", value)
            End Set
        End Property
        Public Property a_str_subtipoDocumento_aux As String
            Get
                Return f_str("subtipoDocumento_aux")
            End Get
            Set(ByVal value As String)
                s_valor("subtipoDocumento_aux", value)
            End Set
        End Property
        Public Property a_str_sucursal_aux As String
            Get
                Return f_str("sucursal_aux")
            End Get
            Set(ByVal value As String)
                s_valor("sucursal_aux", value)
            End Set
        End Property
        Public Property a_str_telefono As String
            Get
                Return f_str("telefono")
            End Get
            Set(ByVal value As String)
                s_valor("telefono", value)
            End Set
        End Property
        Public Property a_str_telefonoEntrega As String
            Get
                Return f_str("telefonoEntrega")
            End Get
            Set(ByVal value As String)
                s_valor("telefonoEntrega", value)
            End Set
        End Property
        Public Property a_str_tercero_cliente_aux As String
            Get
                Return f_str("tercero_cliente_aux")
            End Get
            Set(ByVal value As String)
                s_valor("tercero_cliente_aux", value)
            End Set
        End Property
        Public Property a_str_tercero_proveedor_aux As String
            Get
                Return f_str("tercero_proveedor_aux")
            End Get
            Set(ByVal value As String)
                s_valor("tercero_proveedor_aux", value)
            End Set
        End Property
        Public Property a_str_zona_aux As String
            Get
                Return f_str("zona_aux")
            End Get
            Set(ByVal value As String)
                s_valor("zona_aux", value)
            End Set
        End Property
        ''' <summary>
        ''' Shared read of the "doc_documento" view. The four optional strings go to f_dtt_leer
        ''' unchanged and in the same order, filter, order, columns and eid, so callers can pass any
        ''' of them by name and omit the rest. Every class in this file has a wrapper of this shape
        ''' that differs only in the name it passes.
        ''' </summary>
        Public Shared Function f_dttdoc_documentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_contacto holds the links between a document and its contacts, through the
    ''' columns "id_documento" and "id_contacto" named in its relation method. It declares no typed
    ''' properties, so it is read through its shared wrapper and written through
    ''' f_str_actualizarXdocumento.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_contacto
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttdoc_documento_contactos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_contacto", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activos, del documento, exactamente los contactos dados.</summary>
        Public Function f_str_actualizarXdocumento(ByVal p_intV_contactos As Integer(), ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' The fixed column is named once and its value is passed as a one-element array. The
            ' linked column is passed as a one-name array, with its values built by f_lst_valores
            ' from the given array. For example, document 12 with contacts {4, 9} asks
            ' f_str_guardarRelacion to leave document 12 linked to contacts 4 and 9. Being an
            ' instance method, it needs an object, but reads none of its column values here.
            Return f_str_guardarRelacion("id_documento", {p_int_idDocumento}, {"id_contacto"}, f_lst_valores(p_intV_contactos), p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_estadoTipoDocumento holds one row per state entry of a document, pairing
    ''' "id_documento" with "id_estadoTipoDocumento". Its insert is guarded so that the same state
    ''' is not written twice in a row.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_estadoTipoDocumento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' La fila de la historia, salvo si la historia del documento ya termina en ese estado: la primera fila la escribe el
        ''' insert de todo documento (Documento.f_str_alCrearDocumento), y el camino que la escribe otra vez tras él (026
        ''' crearCamposOT, la OT de una línea del alquiler) no la repite. "" o el error.
        ''' </summary>
        Public Shadows Function f_strInsertar(ByVal p_str_licencia As String, ByVal p_str_eid As String, Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            ' Both a_int_id_documento and a_int_id_estadoTipoDocumento must be set before calling,
            ' because the check reads them from this object. A skipped insert returns "", the same
            ' result as a successful one, so callers cannot tell the two apart by the return
            ' value. p_obj_tx is handed only to the base insert, not to the check.
            If samm_logica.Documento.f_bol_historiaTerminaEn(a_int_id_documento, a_int_id_estadoTipoDocumento) Then Return ""
            ' Otherwise the base insert runs with the same p_str_licencia, p_str_eid and
            ' transaction, and its "" or error text is returned unchanged.
            Return MyBase.f_strInsertar(p_str_licencia, p_str_eid, p_obj_tx)
        End Function
        Public Property a_int_id_documento As Integer
            Get
                Return f_int("id_documento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento", value)
            End Set
        End Property
        Public Property a_int_id_estadoTipoDocumento As Integer
            Get
                Return f_int("id_estadoTipoDocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_estadoTipoDocumento", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_documento_estadoTipoDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_estadoTipoDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_ot_pruebaCheckList links a doc_documento_ot row to a pruebaCheckList id. Rows
    ''' are switched on or off through f_strActivarXID rather than removed.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_ot_pruebaCheckList
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Shared, so no loaded instance is needed. GetType passes this class so that
        ''' f_str_activarXID knows which table to change, and p_bol_active carries the target state.
        ''' p_obj_tx defaults to Nothing for callers without a transaction and is passed on
        ''' unchanged otherwise.
        ''' </summary>
        Public Shared Function f_strActivarXID(ByVal p_int_id As Integer, ByVal p_bol_active As Boolean, ByVal p_int_idUsuario As Integer, Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            Return f_str_activarXID(GetType(doc_documento_ot_pruebaCheckList), p_int_id, p_bol_active, p_int_idUsuario, p_obj_tx)
        End Function
        Public Property a_int_id_documento_ot As Integer
            Get
                ' The column name contains a dot, "id_documento.ot". Like the bracketed table name
                ' [doc_documento.alquiler] in the SQL further down, the dot is part of the name
                ' and must be kept exactly as written.
                Return f_int("id_documento.ot")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento.ot", value)
            End Set
        End Property
        Public Property a_int_id_pruebaCheckList As Integer
            Get
                Return f_int("id_pruebaCheckList")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_pruebaCheckList", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_documento_ot_pruebaCheckListes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_ot_pruebaCheckList", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documentoAtributo declares no columns of its own. It is read through its shared wrapper,
    ''' and anything else goes through the members it inherits from tabla.
    ''' </summary>
    <Serializable()>
    Public Class doc_documentoAtributo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttdoc_documentoAtributos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documentoAtributo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documentoComentario holds a comment row linked to a document through "id_documento",
    ''' with its own text, flag and original-author columns.
    ''' </summary>
    <Serializable()>
    Public Class doc_documentoComentario
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' "recordar" is a plain Boolean column. Nothing in this class acts on it, so any reminder
        ''' behaviour depends on the code that reads it.
        ''' </summary>
        Public Property a_bol_recordar As Boolean
            Get
                Return f_bol("recordar")
            End Get
            Set(ByVal value As Boolean)
                s_valor("recordar", value)
            End Set
        End Property
        ''' <summary>
        ''' fechaOriginal and id_usuarioOriginal are set only through their setters. The
        ''' constructors just forward the user id to tabla and do not copy it into
        ''' id_usuarioOriginal, so callers must fill both themselves if they are wanted.
        ''' </summary>
        Public Property a_dat_fechaOriginal As Date
            Get
                Return f_dat("fechaOriginal")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaOriginal", value)
            End Set
        End Property
        Public Property a_int_id_documento As Integer
            Get
                Return f_int("id_documento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento", value)
            End Set
        End Property
        Public Property a_int_id_usuarioOriginal As Integer
            Get
                Return f_int("id_usuarioOriginal")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usuarioOriginal", value)
            End Set
        End Property
        Public Property a_str_comentario As String
            Get
                Return f_str("comentario")
            End Get
            Set(ByVal value As String)
                s_valor("comentario", value)
            End Set
        End Property
        ''' <summary>
        ''' "documentoComentario" and "comentario" are two distinct text columns, read and written
        ''' independently. Setting one leaves the other unchanged.
        ''' </summary>
        Public Property a_str_documentoComentario As String
            Get
                Return f_str("documentoComentario")
            End Get
            Set(ByVal value As String)
                s_valor("documentoComentario", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_documentoComentarios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documentoComentario", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_estadoTipoDocumento defines the states available to a document type, tied to it through
    ''' "id_tipoDocumento", with an order, a color, text fields and the Boolean flags below.
    ''' </summary>
    <Serializable()>
    Public Class doc_estadoTipoDocumento
        Inherits tabla
        ''' <summary>El código la llama con el usuario de un registro nuevo o con el id de uno existente (ver tabla).</summary>
        Public Sub New(ByVal p_int_idUsuarioOId As Integer)
            ' Unlike every other one-argument constructor in this file, this one calls the base
            ' with a second argument, True. Because True is a Boolean, overload resolution reaches
            ' a different tabla constructor than the Integer, Integer overload used by the next
            ' constructor.
            MyBase.New(p_int_idUsuarioOId, True)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The six Boolean flags that follow are stored and read back as given. No member of this
        ''' class branches on them, so they take effect only in the code that reads them.
        ''' </summary>
        Public Property a_bol_afectaIndicador As Boolean
            Get
                Return f_bol("afectaIndicador")
            End Get
            Set(ByVal value As Boolean)
                s_valor("afectaIndicador", value)
            End Set
        End Property
        Public Property a_bol_afectaInventario As Boolean
            Get
                Return f_bol("afectaInventario")
            End Get
            Set(ByVal value As Boolean)
                s_valor("afectaInventario", value)
            End Set
        End Property
        Public Property a_bol_editaDocumento As Boolean
            Get
                Return f_bol("editaDocumento")
            End Get
            Set(ByVal value As Boolean)
                s_valor("editaDocumento", value)
            End Set
        End Property
        Public Property a_bol_motivoObligatorio As Boolean
            Get
                Return f_bol("motivoObligatorio")
            End Get
            Set(ByVal value As Boolean)
                s_valor("motivoObligatorio", value)
            End Set
        End Property
        Public Property a_bol_observacionesObligatorio As Boolean
            Get
                Return f_bol("observacionesObligatorio")
            End Get
            Set(ByVal value As Boolean)
                s_valor("observacionesObligatorio", value)
            End Set
        End Property
        Public Property a_bol_puedeRegresar As Boolean
            Get
                Return f_bol("puedeRegresar")
            End Get
            Set(ByVal value As Boolean)
                s_valor("puedeRegresar", value)
            End Set
        End Property
        Public Property a_int_id_tipoDocumento As Integer
            Get
                Return f_int("id_tipoDocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoDocumento", value)
            End Set
        End Property
        ''' <summary>
        ''' orden is a plain Integer with no range or uniqueness check here. Two states of the same
        ''' type can share an orden unless the database prevents it, and any sort built on it would
        ''' then fall back to some other key.
        ''' </summary>
        Public Property a_int_orden As Integer
            Get
                Return f_int("orden")
            End Get
            Set(ByVal value As Integer)
                s_valor("orden", value)
            End Set
        End Property
        ''' <summary>
        ''' The color is kept as free text. No format is checked here, so whatever reads it must
        ''' cope with any string the setter was given.
        ''' </summary>
        Public Property a_str_color As String
            Get
                Return f_str("color")
            End Get
            Set(ByVal value As String)
                s_valor("color", value)
            End Set
        End Property
        Public Property a_str_descripcion As String
            Get
                Return f_str("descripcion")
            End Get
            Set(ByVal value As String)
                s_valor("descripcion", value)
            End Set
        End Property
        Public Property a_str_estadoTipoDocumento As String
            Get
                Return f_str("estadoTipoDocumento")
            End Get
            Set(ByVal value As String)
                s_valor("estadoTipoDocumento", value)
            End Set
        End Property
        ''' <summary>
        ''' estadoTipoDocumento_codigo is a separate column from estadoTipoDocumento. The class does
        ''' not derive one from the other or check that the code is unique.
        ''' </summary>
        Public Property a_str_estadoTipoDocumento_codigo As String
            Get
                Return f_str("estadoTipoDocumento_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("estadoTipoDocumento_codigo", value)
            End Set
        End Property
        Public Property a_str_tipoDocumento_aux As String
            Get
                Return f_str("tipoDocumento_aux")
            End Get
            Set(ByVal value As String)
                s_valor("tipoDocumento_aux", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_estadoTipoDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_estadoTipoDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_estadoTipoDocumento_perfil holds the links between a state and profiles, through
    ''' "id_estadoTipoDocumento" and "id_perfil". It has no typed properties and is written only
    ''' through its relation method.
    ''' </summary>
    <Serializable()>
    Public Class doc_estadoTipoDocumento_perfil
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttdoc_estadoTipoDocumento_perfiles(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_estadoTipoDocumento_perfil", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activos, del estado, exactamente los perfiles dados.</summary>
        Public Function f_str_actualizarXestadoTipoDocumento(ByVal p_intV_perfiles As Integer(), ByVal p_int_idEstadoTipoDocumento As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' Same call shape as the contact relation above, with the state id as the fixed column
            ' and "id_perfil" as the linked one. For example, state 3 with profiles {1, 2} asks
            ' f_str_guardarRelacion to leave state 3 linked to profiles 1 and 2. As an instance
            ' method, it runs on whatever object it is called on.
            Return f_str_guardarRelacion("id_estadoTipoDocumento", {p_int_idEstadoTipoDocumento}, {"id_perfil"}, f_lst_valores(p_intV_perfiles), p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_estadoTipoDocumento_subtipoDocumento carries values per pairing of a state with a
    ''' subtype: a Double, and two text columns.
    ''' </summary>
    <Serializable()>
    Public Class doc_estadoTipoDocumento_subtipoDocumento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' tiempoDeEjecucion is a Double with no unit or range enforced here. Whatever reads it
        ''' decides how the number is interpreted.
        ''' </summary>
        Public Property a_dbl_tiempoDeEjecucion As Double
            Get
                Return f_dbl("tiempoDeEjecucion")
            End Get
            Set(ByVal value As Double)
                s_valor("tiempoDeEjecucion", value)
            End Set
        End Property
        Public Property a_str_estadoTipoDocumento_subtipoDocumento As String
            Get
                Return f_str("estadoTipoDocumento_subtipoDocumento")
            End Get
            Set(ByVal value As String)
                s_valor("estadoTipoDocumento_subtipoDocumento", value)
            End Set
        End Property
        ''' <summary>
        ''' sp_ejecucionfinal is stored as text and read back as given. Nothing in this class runs
        ''' or validates the value.
        ''' </summary>
        Public Property a_str_sp_ejecucionfinal As String
            Get
                Return f_str("sp_ejecucionfinal")
            End Get
            Set(ByVal value As String)
                s_valor("sp_ejecucionfinal", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_estadoTipoDocumento_subtipoDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_estadoTipoDocumento_subtipoDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_flujoDocumento declares no columns. Only its shared read wrapper is defined here.
    ''' </summary>
    <Serializable()>
    Public Class doc_flujoDocumento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttdoc_flujoDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_flujoDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_itemDocumento is a line of a document, tied to it through "id_documento", with planned
    ''' and executed quantities, prices, percentages and references to catalogue, price list and
    ''' warehouse.
    ''' </summary>
    <Serializable()>
    Public Class doc_itemDocumento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_esUrgente As Boolean
            Get
                Return f_bol("esUrgente")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esUrgente", value)
            End Set
        End Property
        ''' <summary>
        ''' cantidadEjecutado and cantidadPlaneado are independent Doubles. Nothing here stops the
        ''' executed quantity from exceeding the planned one, or from being negative.
        ''' </summary>
        Public Property a_dbl_cantidadEjecutado As Double
            Get
                Return f_dbl("cantidadEjecutado")
            End Get
            Set(ByVal value As Double)
                s_valor("cantidadEjecutado", value)
            End Set
        End Property
        Public Property a_dbl_cantidadPlaneado As Double
            Get
                Return f_dbl("cantidadPlaneado")
            End Get
            Set(ByVal value As Double)
                s_valor("cantidadPlaneado", value)
            End Set
        End Property
        ''' <summary>
        ''' porcdto and porciva are plain Doubles. This class neither computes a line value from
        ''' them together with valorUnitarioPlaneado and the quantities, nor fixes whether a
        ''' percentage is stored as 10 or 0.10.
        ''' </summary>
        Public Property a_dbl_porcdto As Double
            Get
                Return f_dbl("porcdto")
            End Get
            Set(ByVal value As Double)
                s_valor("porcdto", value)
            End Set
        End Property
        Public Property a_dbl_porciva As Double
            Get
                Return f_dbl("porciva")
            End Get
            Set(ByVal value As Double)
                s_valor("porciva", value)
            End Set
        End Property
        Public Property a_dbl_valorUnitarioPlaneado As Double
            Get
                Return f_dbl("valorUnitarioPlaneado")
            End Get
            Set(ByVal value As Double)
                s_valor("valorUnitarioPlaneado", value)
            End Set
        End Property
        Public Property a_int_id_bodega As Integer
            Get
                Return f_int("id_bodega")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_bodega", value)
            End Set
        End Property
        Public Property a_int_id_catalogo As Integer
            Get
                Return f_int("id_catalogo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo", value)
            End Set
        End Property
        Public Property a_int_id_documento As Integer
            Get
                Return f_int("id_documento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento", value)
            End Set
        End Property
        ''' <summary>
        ''' id_itemDocumento_superior is an Integer column like the others. Nothing in this class
        ''' checks it against the item's own id or against id_documento.
        ''' </summary>
        Public Property a_int_id_itemDocumento_superior As Integer
            Get
                Return f_int("id_itemDocumento_superior")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_itemDocumento_superior", value)
            End Set
        End Property
        Public Property a_int_id_listaprecio As Integer
            Get
                Return f_int("id_listaprecio")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_listaprecio", value)
            End Set
        End Property
        Public Property a_str_detalle As String
            Get
                Return f_str("detalle")
            End Get
            Set(ByVal value As String)
                s_valor("detalle", value)
            End Set
        End Property
        Public Property a_str_itemDocumento As String
            Get
                Return f_str("itemDocumento")
            End Get
            Set(ByVal value As String)
                s_valor("itemDocumento", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_itemDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_itemDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_medioSolicitud has two read wrappers with different names.
    ''' </summary>
    <Serializable()>
    Public Class doc_medioSolicitud
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttdoc_medioSolicituds(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_medioSolicitud", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>
        ''' Identical to f_dttdoc_medioSolicituds: same view name and same arguments, so both names
        ''' return the same rows for the same inputs.
        ''' </summary>
        Public Shared Function f_dttdoc_medioSolicitudes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_medioSolicitud", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_pendienteDocumento exposes one flag, "olvidar". Any other columns of the row are reached
    ''' through the shared read wrapper.
    ''' </summary>
    <Serializable()>
    Public Class doc_pendienteDocumento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_olvidar As Boolean
            Get
                Return f_bol("olvidar")
            End Get
            Set(ByVal value As Boolean)
                s_valor("olvidar", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_pendienteDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_pendienteDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_pendienteDocumento_doc_itemDocumento declares no typed columns. Only its shared read
    ''' wrapper is defined here.
    ''' </summary>
    <Serializable()>
    Public Class doc_pendienteDocumento_doc_itemDocumento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttdoc_pendienteDocumento_doc_itemDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_pendienteDocumento_doc_itemDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_pregunta belongs to an evaluation through "id_evaluacion", with its text, a code, an
    ''' order, an Integer value and an "activa" flag.
    ''' </summary>
    <Serializable()>
    Public Class doc_pregunta
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' "activa" is an ordinary Boolean column, separate from whatever activation tabla itself
        ''' may keep. Setting it does not call f_str_activarXID, which this class does not declare.
        ''' </summary>
        Public Property a_bol_activa As Boolean
            Get
                Return f_bol("activa")
            End Get
            Set(ByVal value As Boolean)
                s_valor("activa", value)
            End Set
        End Property
        Public Property a_int_id_evaluacion As Integer
            Get
                Return f_int("id_evaluacion")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_evaluacion", value)
            End Set
        End Property
        Public Property a_int_orden As Integer
            Get
                Return f_int("orden")
            End Get
            Set(ByVal value As Integer)
                s_valor("orden", value)
            End Set
        End Property
        ''' <summary>
        ''' valor is an Integer, so fractional values cannot be held. Assigning a Double to it under
        ''' Option Strict Off rounds to the nearest even integer at .5, so 2.5 becomes 2.
        ''' </summary>
        Public Property a_int_valor As Integer
            Get
                Return f_int("valor")
            End Get
            Set(ByVal value As Integer)
                s_valor("valor", value)
            End Set
        End Property
        Public Property a_str_evaluacion_aux As String
            Get
                Return f_str("evaluacion_aux")
            End Get
            Set(ByVal value As String)
                s_valor("evaluacion_aux", value)
            End Set
        End Property
        Public Property a_str_pregunta As String
            Get
                Return f_str("pregunta")
            End Get
            Set(ByVal value As String)
                s_valor("pregunta", value)
            End Set
        End Property
        Public Property a_str_pregunta_codigo As String
            Get
                Return f_str("pregunta_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("pregunta_codigo", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_preguntas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_pregunta", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_prioridadDocumento defines priorities per document type, through "id_tipoDocumento",
    ''' with a strategy, an order and a response time.
    ''' </summary>
    <Serializable()>
    Public Class doc_prioridadDocumento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_estrategiaPrioridad As Integer
            Get
                Return f_int("id_estrategiaPrioridad")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_estrategiaPrioridad", value)
            End Set
        End Property
        Public Property a_int_id_tipoDocumento As Integer
            Get
                Return f_int("id_tipoDocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoDocumento", value)
            End Set
        End Property
        Public Property a_int_orden As Integer
            Get
                Return f_int("orden")
            End Get
            Set(ByVal value As Integer)
                s_valor("orden", value)
            End Set
        End Property
        ''' <summary>
        ''' tiempoRespuesta is an Integer with no unit stated or checked here. Any due-date
        ''' calculation based on it lives in the code that reads it.
        ''' </summary>
        Public Property a_int_tiempoRespuesta As Integer
            Get
                Return f_int("tiempoRespuesta")
            End Get
            Set(ByVal value As Integer)
                s_valor("tiempoRespuesta", value)
            End Set
        End Property
        Public Property a_str_estrategiaPrioridad_aux As String
            Get
                Return f_str("estrategiaPrioridad_aux")
            End Get
            Set(ByVal value As String)
                s_valor("estrategiaPrioridad_aux", value)
            End Set
        End Property
        Public Property a_str_prioridadDocumento As String
            Get
                Return f_str("prioridadDocumento")
            End Get
            Set(ByVal value As String)
                s_valor("prioridadDocumento", value)
            End Set
        End Property
        Public Property a_str_prioridadDocumento_codigo As String
            Get
                Return f_str("prioridadDocumento_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("prioridadDocumento_codigo", value)
            End Set
        End Property
        Public Property a_str_tipoDocumento_aux As String
            Get
                Return f_str("tipoDocumento_aux")
            End Get
            Set(ByVal value As String)
                s_valor("tipoDocumento_aux", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_prioridadDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_prioridadDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_prioridadSubtipoDocumento declares no typed columns. Only its shared read wrapper is
    ''' defined here.
    ''' </summary>
    <Serializable()>
    Public Class doc_prioridadSubtipoDocumento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttdoc_prioridadSubtipoDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_prioridadSubtipoDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_subtipoDocumento defines subtypes of a document type, with a prefix, a consecutivo,
    ''' several Boolean behaviour flags and two Integer settings.
    ''' </summary>
    <Serializable()>
    Public Class doc_subtipoDocumento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_bloquearDespacho As Boolean
            Get
                Return f_bol("bloquearDespacho")
            End Get
            Set(ByVal value As Boolean)
                s_valor("bloquearDespacho", value)
            End Set
        End Property
        Public Property a_bol_cantidadAuxiliar As Boolean
            Get
                Return f_bol("cantidadAuxiliar")
            End Get
            Set(ByVal value As Boolean)
                s_valor("cantidadAuxiliar", value)
            End Set
        End Property
        Public Property a_bol_cargarSolicitante As Boolean
            Get
                Return f_bol("cargarSolicitante")
            End Get
            Set(ByVal value As Boolean)
                s_valor("cargarSolicitante", value)
            End Set
        End Property
        Public Property a_bol_cerrarSol As Boolean
            Get
                Return f_bol("cerrarSol")
            End Get
            Set(ByVal value As Boolean)
                s_valor("cerrarSol", value)
            End Set
        End Property
        ''' <summary>
        ''' Setting ejecutaDevolucion and saving the subtype does not update existing alquiler rows.
        ''' doc_documento_alquiler.f_str_actualizarEjecutaDevolucion copies the value to them and
        ''' has to be called separately.
        ''' </summary>
        Public Property a_bol_ejecutaDevolucion As Boolean
            Get
                Return f_bol("ejecutaDevolucion")
            End Get
            Set(ByVal value As Boolean)
                s_valor("ejecutaDevolucion", value)
            End Set
        End Property
        Public Property a_bol_programarPlaneadas As Boolean
            Get
                Return f_bol("programarPlaneadas")
            End Get
            Set(ByVal value As Boolean)
                s_valor("programarPlaneadas", value)
            End Set
        End Property
        Public Property a_bol_valUrgente As Boolean
            Get
                Return f_bol("valUrgente")
            End Get
            Set(ByVal value As Boolean)
                s_valor("valUrgente", value)
            End Set
        End Property
        Public Property a_bol_verCentroCosto As Boolean
            Get
                Return f_bol("verCentroCosto")
            End Get
            Set(ByVal value As Boolean)
                s_valor("verCentroCosto", value)
            End Set
        End Property
        Public Property a_bol_verIncoterm As Boolean
            Get
                Return f_bol("verIncoterm")
            End Get
            Set(ByVal value As Boolean)
                s_valor("verIncoterm", value)
            End Set
        End Property
        ''' <summary>
        ''' consecutivo is a plain Integer with a setter. Nothing in this class increments it or
        ''' guards it against two writers using the same value.
        ''' </summary>
        Public Property a_int_consecutivo As Integer
            Get
                Return f_int("consecutivo")
            End Get
            Set(ByVal value As Integer)
                s_valor("consecutivo", value)
            End Set
        End Property
        Public Property a_int_id_tipoDocumento As Integer
            Get
                Return f_int("id_tipoDocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoDocumento", value)
            End Set
        End Property
        Public Property a_int_mostrarPendienteDocumento As Integer
            Get
                Return f_int("mostrarPendienteDocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("mostrarPendienteDocumento", value)
            End Set
        End Property
        Public Property a_int_tipoCobro As Integer
            Get
                Return f_int("tipoCobro")
            End Get
            Set(ByVal value As Integer)
                s_valor("tipoCobro", value)
            End Set
        End Property
        ''' <summary>
        ''' The column name "prefijo" is the same one doc_documento declares. The two are separate
        ''' rows in separate tables, and nothing here copies one into the other.
        ''' </summary>
        Public Property a_str_prefijo As String
            Get
                Return f_str("prefijo")
            End Get
            Set(ByVal value As String)
                s_valor("prefijo", value)
            End Set
        End Property
        Public Property a_str_subtipoDocumento As String
            Get
                Return f_str("subtipoDocumento")
            End Get
            Set(ByVal value As String)
                s_valor("subtipoDocumento", value)
            End Set
        End Property
        Public Property a_str_subtipoDocumento_codigo As String
            Get
                Return f_str("subtipoDocumento_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("subtipoDocumento_codigo", value)
            End Set
        End Property
        Public Property a_str_tipoDocumento_aux As String
            Get
                Return f_str("tipoDocumento_aux")
            End Get
            Set(ByVal value As String)
                s_valor("tipoDocumento_aux", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_subtipoDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_subtipoDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Tipos de documento (doc_tipoDocumento.id) que las páginas nombran.</summary>
        Public Enum enu_tipoDocumentos
            ''' <summary>
            ''' Pages can pass CInt(enu_tipoDocumentos.documentosOT) wherever a doc_tipoDocumento id
            ''' is expected. Changing the 2 changes which type every such page refers to.
            ''' </summary>
            documentosOT = 2
        End Enum
    End Class

    ''' <summary>
    ''' doc_subtipoDocumento_atributo links attributes to subtypes, with an "orden" per link. Rows
    ''' are switched on or off through f_strActivarXID.
    ''' </summary>
    <Serializable()>
    Public Class doc_subtipoDocumento_atributo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Same shape as the other f_strActivarXID in this file. The GetType argument selects this
        ''' table, and the optional transaction defaults to Nothing.
        ''' </summary>
        Public Shared Function f_strActivarXID(ByVal p_int_id As Integer, ByVal p_bol_active As Boolean, ByVal p_int_idUsuario As Integer, Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            Return f_str_activarXID(GetType(doc_subtipoDocumento_atributo), p_int_id, p_bol_active, p_int_idUsuario, p_obj_tx)
        End Function
        Public Property a_int_id_atributo As Integer
            Get
                Return f_int("id_atributo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_atributo", value)
            End Set
        End Property
        Public Property a_int_id_subtipoDocumento As Integer
            Get
                Return f_int("id_subtipoDocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_subtipoDocumento", value)
            End Set
        End Property
        Public Property a_int_orden As Integer
            Get
                Return f_int("orden")
            End Get
            Set(ByVal value As Integer)
                s_valor("orden", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_subtipoDocumento_atributos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_subtipoDocumento_atributo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Enlaza el atributo con los subtipos de documento dados ("id,orden"), con su orden.</summary>
        Public Shared Function f_str_actualizarXsubtipo(ByVal p_arr_subtipos As ArrayList, ByVal p_int_idAtributo As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' Shared, so it builds a throwaway instance with the user id just to reach the
            ' instance method f_str_guardarRelacion. "id_atributo" is the fixed column,
            ' "id_subtipoDocumento" the linked one, and "orden" an extra column whose values come
            ' from the same list that f_lst_idOrden builds. With the "id,orden" format, {"5,1",
            ' "8,2"} for attribute 7 links it to subtypes 5 and 8 with orden 1 and 2.
            Return New doc_subtipoDocumento_atributo(p_int_idUsuario).f_str_guardarRelacion("id_atributo", {p_int_idAtributo}, {"id_subtipoDocumento"}, f_lst_idOrden(p_arr_subtipos), p_str_eid, {"orden"})
        End Function
    End Class

    ''' <summary>
    ''' doc_subtipoLectura declares no typed columns. Only its shared read wrapper is defined here.
    ''' </summary>
    <Serializable()>
    Public Class doc_subtipoLectura
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttdoc_subtipoLecturas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_subtipoLectura", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_tipoDocumento is the catalogue of document types, with a name and a code. Its ids are
    ''' what enu_tipoDocumentos and the id_tipoDocumento columns of other classes refer to.
    ''' </summary>
    <Serializable()>
    Public Class doc_tipoDocumento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_tipoDocumento As String
            Get
                Return f_str("tipoDocumento")
            End Get
            Set(ByVal value As String)
                s_valor("tipoDocumento", value)
            End Set
        End Property
        Public Property a_str_tipoDocumento_codigo As String
            Get
                Return f_str("tipoDocumento_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("tipoDocumento_codigo", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_tipoDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_tipoDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_alquiler inherits doc_documento, so its insert also runs f_str_alInsertar and
    ''' the creation logic. It adds a few columns of its own, and a shared update that copies a
    ''' subtype flag to its rows.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_alquiler
        Inherits doc_documento
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' mesVencido is a plain Boolean column. Nothing in this class uses it together with
        ''' fechaFin_ff or the inherited dates.
        ''' </summary>
        Public Property a_bol_mesVencido As Boolean
            Get
                Return f_bol("mesVencido")
            End Get
            Set(ByVal value As Boolean)
                s_valor("mesVencido", value)
            End Set
        End Property
        Public Property a_dat_fechaFin_ff As Date
            Get
                Return f_dat("fechaFin_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaFin_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' The column name "documento.alquiler" contains a dot, matching the bracketed table name
        ''' in the SQL below. Keep it exactly as written.
        ''' </summary>
        Public Property a_str_documento_alquiler As String
            Get
                Return f_str("documento.alquiler")
            End Get
            Set(ByVal value As String)
                s_valor("documento.alquiler", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_documento_alquileres(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_alquiler", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Pasa el valor "ejecuta devolución" del subtipo a los alquileres de ese subtipo; devuelve "" o el error.</summary>
        Public Shared Function f_str_actualizarEjecutaDevolucion(ByVal p_int_idSubtipoDocumento As Integer, ByVal p_bol_ejecutaDevolucion As Boolean) As String
            ' The subtype id is passed first and the flag second, in the same order as @p0 and @p1
            ' in the statement. Only alquiler rows whose id is a doc_documento id of that subtype
            ' are changed, so alquiler rows share their id with their doc_documento row. A subtype
            ' with no documents updates no rows, and rows of other subtypes are left untouched.
            Return Idae.f_str_ejecutarComandoSQL("update [doc_documento.alquiler] set ejecutaDevolucion = @p1 where id in (select id from doc_documento where id_subtipoDocumento = @p0)", p_int_idSubtipoDocumento, p_bol_ejecutaDevolucion)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_cotizacion extends the document with cotizacion-specific columns. Its insert
    ''' still goes through the inherited creation path.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_cotizacion
        Inherits doc_documento
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_esAIU As Boolean
            Get
                Return f_bol("esAIU")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esAIU", value)
            End Set
        End Property
        Public Property a_int_id_usuario_asesor As Integer
            Get
                Return f_int("id_usuario_asesor")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usuario_asesor", value)
            End Set
        End Property
        ''' <summary>
        ''' validez and version are plain Integers. Nothing in this class increments version or
        ''' derives an expiry date from validez and fecha_fh.
        ''' </summary>
        Public Property a_int_validez As Integer
            Get
                Return f_int("validez")
            End Get
            Set(ByVal value As Integer)
                s_valor("validez", value)
            End Set
        End Property
        Public Property a_int_version As Integer
            Get
                Return f_int("version")
            End Get
            Set(ByVal value As Integer)
                s_valor("version", value)
            End Set
        End Property
        Public Property a_str_documento_cotizacion As String
            Get
                Return f_str("documento.cotizacion")
            End Get
            Set(ByVal value As String)
                s_valor("documento.cotizacion", value)
            End Set
        End Property
        Public Property a_str_encabezado As String
            Get
                Return f_str("encabezado")
            End Get
            Set(ByVal value As String)
                s_valor("encabezado", value)
            End Set
        End Property
        Public Property a_str_notas As String
            Get
                Return f_str("notas")
            End Get
            Set(ByVal value As String)
                s_valor("notas", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_documento_cotizaciones(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_cotizacion", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_entrada adds a Boolean "esPorAjuste" and its own dotted column. Its insert
    ''' still runs the inherited creation path.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_entrada
        Inherits doc_documento
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_esPorAjuste As Boolean
            Get
                Return f_bol("esPorAjuste")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esPorAjuste", value)
            End Set
        End Property
        Public Property a_str_documento_entrada As String
            Get
                Return f_str("documento.entrada")
            End Get
            Set(ByVal value As String)
                s_valor("documento.entrada", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_documento_entradas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_entrada", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_gasto declares no columns of its own. Every property comes from doc_documento,
    ''' and it differs only in the view name its wrapper reads.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_gasto
        Inherits doc_documento
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttdoc_documento_gastos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_gasto", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_ordenCompra adds one date column, "fechaPago_ff". Nothing here compares it
    ''' with the inherited dates.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_ordenCompra
        Inherits doc_documento
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dat_fechaPago_ff As Date
            Get
                Return f_dat("fechaPago_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaPago_ff", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_documento_ordenCompras(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_ordenCompra", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_ot adds the largest set of columns, covering dates, percentages, references
    ''' and text fields. Its insert also goes through the inherited creation path.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_ot
        Inherits doc_documento
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_distribuyeCentros As Boolean
            Get
                Return f_bol("distribuyeCentros")
            End Get
            Set(ByVal value As Boolean)
                s_valor("distribuyeCentros", value)
            End Set
        End Property
        Public Property a_bol_enTaller As Boolean
            Get
                Return f_bol("enTaller")
            End Get
            Set(ByVal value As Boolean)
                s_valor("enTaller", value)
            End Set
        End Property
        Public Property a_bol_segunTempario As Boolean
            Get
                Return f_bol("segunTempario")
            End Get
            Set(ByVal value As Boolean)
                s_valor("segunTempario", value)
            End Set
        End Property
        Public Property a_dat_fechaCompromiso_fh As Date
            Get
                Return f_dat("fechaCompromiso_fh")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaCompromiso_fh", value)
            End Set
        End Property
        Public Property a_dat_fechaGarantia_ff As Date
            Get
                Return f_dat("fechaGarantia_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaGarantia_ff", value)
            End Set
        End Property
        Public Property a_dbl_duracionEstimada As Double
            Get
                Return f_dbl("duracionEstimada")
            End Get
            Set(ByVal value As Double)
                s_valor("duracionEstimada", value)
            End Set
        End Property
        ''' <summary>
        ''' porcentajeCliente, porcentajeDistribuidor and porcentajeFabricante are independent
        ''' Doubles. Nothing here checks that they add up to any total, so 50, 30 and 30 would be
        ''' stored as given.
        ''' </summary>
        Public Property a_dbl_porcentajeCliente As Double
            Get
                Return f_dbl("porcentajeCliente")
            End Get
            Set(ByVal value As Double)
                s_valor("porcentajeCliente", value)
            End Set
        End Property
        Public Property a_dbl_porcentajeDistribuidor As Double
            Get
                Return f_dbl("porcentajeDistribuidor")
            End Get
            Set(ByVal value As Double)
                s_valor("porcentajeDistribuidor", value)
            End Set
        End Property
        Public Property a_dbl_porcentajeFabricante As Double
            Get
                Return f_dbl("porcentajeFabricante")
            End Get
            Set(ByVal value As Double)
                s_valor("porcentajeFabricante", value)
            End Set
        End Property
        Public Property a_int_id_contrato As Integer
            Get
                Return f_int("id_contrato")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_contrato", value)
            End Set
        End Property
        Public Property a_int_id_motivoCancelacion As Integer
            Get
                Return f_int("id_motivoCancelacion")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_motivoCancelacion", value)
            End Set
        End Property
        Public Property a_int_id_sistema As Integer
            Get
                Return f_int("id_sistema")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_sistema", value)
            End Set
        End Property
        Public Property a_int_id_tipoServicio As Integer
            Get
                Return f_int("id_tipoServicio")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoServicio", value)
            End Set
        End Property
        Public Property a_int_id_usuario_coordinador As Integer
            Get
                Return f_int("id_usuario_coordinador")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usuario_coordinador", value)
            End Set
        End Property
        Public Property a_str_compromisos As String
            Get
                Return f_str("compromisos")
            End Get
            Set(ByVal value As String)
                s_valor("compromisos", value)
            End Set
        End Property
        Public Property a_str_contrato_aux As String
            Get
                Return f_str("contrato_aux")
            End Get
            Set(ByVal value As String)
                s_valor("contrato_aux", value)
            End Set
        End Property
        Public Property a_str_diagnosticoInicial As String
            Get
                Return f_str("diagnosticoInicial")
            End Get
            Set(ByVal value As String)
                s_valor("diagnosticoInicial", value)
            End Set
        End Property
        Public Property a_str_direccionUbicacion As String
            Get
                Return f_str("direccionUbicacion")
            End Get
            Set(ByVal value As String)
                s_valor("direccionUbicacion", value)
            End Set
        End Property
        ''' <summary>
        ''' "documento_codigo" is also declared by doc_documento_solicitud. The two classes read the
        ''' same column name, each from its own view.
        ''' </summary>
        Public Property a_str_documento_codigo As String
            Get
                Return f_str("documento_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("documento_codigo", value)
            End Set
        End Property
        Public Property a_str_documento_ot As String
            Get
                Return f_str("documento.ot")
            End Get
            Set(ByVal value As String)
                s_valor("documento.ot", value)
            End Set
        End Property
        Public Property a_str_motivoCancelacion_aux As String
            Get
                Return f_str("motivoCancelacion_aux")
            End Get
            Set(ByVal value As String)
                s_valor("motivoCancelacion_aux", value)
            End Set
        End Property
        Public Property a_str_reclamacionFabrica As String
            Get
                Return f_str("reclamacionFabrica")
            End Get
            Set(ByVal value As String)
                s_valor("reclamacionFabrica", value)
            End Set
        End Property
        Public Property a_str_recomendaciones As String
            Get
                Return f_str("recomendaciones")
            End Get
            Set(ByVal value As String)
                s_valor("recomendaciones", value)
            End Set
        End Property
        Public Property a_str_sistema_aux As String
            Get
                Return f_str("sistema_aux")
            End Get
            Set(ByVal value As String)
                s_valor("sistema_aux", value)
            End Set
        End Property
        Public Property a_str_tipoServicio_aux As String
            Get
                Return f_str("tipoServicio_aux")
            End Get
            Set(ByVal value As String)
                s_valor("tipoServicio_aux", value)
            End Set
        End Property
        Public Property a_str_trabajos As String
            Get
                Return f_str("trabajos")
            End Get
            Set(ByVal value As String)
                s_valor("trabajos", value)
            End Set
        End Property
        Public Property a_str_usuario_coordinador_aux As String
            Get
                Return f_str("usuario_coordinador_aux")
            End Get
            Set(ByVal value As String)
                s_valor("usuario_coordinador_aux", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_documento_otes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_ot", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_requisicion adds only its dotted column. Everything else, including the insert
    ''' path, is inherited from doc_documento.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_requisicion
        Inherits doc_documento
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_documento_requisicion As String
            Get
                Return f_str("documento.requisicion")
            End Get
            Set(ByVal value As String)
                s_valor("documento.requisicion", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_documento_requisiciones(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_requisicion", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_salida adds no new column name. Its only property repeats one that
    ''' doc_documento already declares.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_salida
        Inherits doc_documento
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' This redeclares a_int_id_tercero_proveedor from doc_documento, which in Visual Basic
        ''' implicitly shadows it. Both versions read and write the same column,
        ''' "id_tercero_proveedor", so either one gives the same value.
        ''' </summary>
        Public Property a_int_id_tercero_proveedor As Integer
            Get
                Return f_int("id_tercero_proveedor")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tercero_proveedor", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_documento_salidas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_salida", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_solicitud adds request-specific columns: a Boolean, two references with their
    ''' _aux texts, an address and a code.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_solicitud
        Inherits doc_documento
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_solucionTelefonica As Boolean
            Get
                Return f_bol("solucionTelefonica")
            End Get
            Set(ByVal value As Boolean)
                s_valor("solucionTelefonica", value)
            End Set
        End Property
        Public Property a_int_id_medioSolicitud As Integer
            Get
                Return f_int("id_medioSolicitud")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_medioSolicitud", value)
            End Set
        End Property
        ''' <summary>
        ''' id_usuario_asignado is set only through this setter. Nothing in the class fills it from
        ''' the constructor's user id or from id_usuario_recibe.
        ''' </summary>
        Public Property a_int_id_usuario_asignado As Integer
            Get
                Return f_int("id_usuario_asignado")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usuario_asignado", value)
            End Set
        End Property
        Public Property a_str_direccion As String
            Get
                Return f_str("direccion")
            End Get
            Set(ByVal value As String)
                s_valor("direccion", value)
            End Set
        End Property
        Public Property a_str_documento_codigo As String
            Get
                Return f_str("documento_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("documento_codigo", value)
            End Set
        End Property
        Public Property a_str_documento_solicitud As String
            Get
                Return f_str("documento.solicitud")
            End Get
            Set(ByVal value As String)
                s_valor("documento.solicitud", value)
            End Set
        End Property
        Public Property a_str_medioSolicitud_aux As String
            Get
                Return f_str("medioSolicitud_aux")
            End Get
            Set(ByVal value As String)
                s_valor("medioSolicitud_aux", value)
            End Set
        End Property
        Public Property a_str_usuario_asignado_aux As String
            Get
                Return f_str("usuario_asignado_aux")
            End Get
            Set(ByVal value As String)
                s_valor("usuario_asignado_aux", value)
            End Set
        End Property
        Public Shared Function f_dttdoc_documento_solicitudes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_solicitud", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' doc_documento_traslado declares no columns of its own. It inherits all of doc_documento,
    ''' including the insert path through the creation logic.
    ''' </summary>
    <Serializable()>
    Public Class doc_documento_traslado
        Inherits doc_documento
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttdoc_documento_traslados(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("doc_documento_traslado", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
