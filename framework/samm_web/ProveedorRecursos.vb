Imports System.Resources
Imports System.Web.Compilation

Namespace samm_web

    ''' <summary>
    ''' Proveedor de recursos del sitio (globalization resourceProviderFactoryType del web.config): los recursos
    ''' globales son los Resources.res_* del marco; el marcado no trae recursos locales (App_LocalResources), así
    ''' que sus atributos meta:resourcekey no cambian nada y el texto escrito en el marcado queda.
    ''' </summary>
    Public Class ProveedorRecursos
        Inherits ResourceProviderFactory

        ''' <summary>
        ''' Each global resource class name goes to samcore.Aplicacion.f_obj_recursos, and the
        ''' ResourceManager it returns (which may be Nothing) is wrapped, so every lookup passes
        ''' through Proveedor.GetObject.
        ''' </summary>
        Public Overrides Function CreateGlobalResourceProvider(ByVal p_str_clase As String) As IResourceProvider
            Return New Proveedor(samcore.Aplicacion.f_obj_recursos(p_str_clase))
        End Function

        ''' <summary>
        ''' Local resources always get a provider without a manager, so every key resolves to
        ''' Nothing and the text written in the markup remains.
        ''' </summary>
        Public Overrides Function CreateLocalResourceProvider(ByVal p_str_ruta As String) As IResourceProvider
            Return New Proveedor(Nothing)
        End Function

        Private Class Proveedor
            Implements IResourceProvider
            ''' <summary>
            ''' Nothing means this provider has no resources at all.
            ''' </summary>
            Private ReadOnly m_obj_rm As ResourceManager

            Public Sub New(ByVal p_obj_rm As ResourceManager)
                m_obj_rm = p_obj_rm
            End Sub

            ''' <summary>
            ''' A missing key or a culture without a resource set yields Nothing instead of an
            ''' exception; a Nothing culture falls back to the current UI culture.
            ''' </summary>
            Public Function GetObject(ByVal p_str_clave As String, ByVal p_obj_cultura As Globalization.CultureInfo) As Object Implements IResourceProvider.GetObject
                If m_obj_rm Is Nothing Then Return Nothing
                Try
                    Return m_obj_rm.GetObject(p_str_clave, If(p_obj_cultura, Globalization.CultureInfo.CurrentUICulture))
                Catch ex As MissingManifestResourceException
                    Return Nothing
                End Try
            End Function

            Public ReadOnly Property ResourceReader As IResourceReader Implements IResourceProvider.ResourceReader
                Get
                    ' Without a manager, the reader reads an empty but well-formed resources
                    ' stream, so enumerating it yields zero entries.
                    If m_obj_rm Is Nothing Then Return New ResourceReader(New IO.MemoryStream(f_byteV_vacio()))
                    ' Otherwise it exposes the invariant-culture set, which is created if needed
                    ' and may fall back to parent cultures.
                    Return New ResourceSetReader(m_obj_rm.GetResourceSet(Globalization.CultureInfo.InvariantCulture, True, True))
                End Get
            End Property

            ''' <summary>
            ''' Generate writes only the header of a resources file, with no entries.
            ''' </summary>
            Private Shared Function f_byteV_vacio() As Byte()
                Using l_obj_ms As New IO.MemoryStream
                    Dim l_obj_rw As New ResourceWriter(l_obj_ms)
                    l_obj_rw.Generate()
                    Return l_obj_ms.ToArray
                End Using
            End Function
        End Class

        ''' <summary>
        ''' Adapts a ResourceSet to IResourceReader by handing out the set's own dictionary
        ''' enumerator.
        ''' </summary>
        Private Class ResourceSetReader
            Implements IResourceReader
            Private ReadOnly m_obj_set As ResourceSet

            Public Sub New(ByVal p_obj_set As ResourceSet)
                m_obj_set = p_obj_set
            End Sub

            Public Function GetEnumerator() As IDictionaryEnumerator Implements IResourceReader.GetEnumerator
                Return m_obj_set.GetEnumerator
            End Function

            Private Function f_obj_enumerador() As IEnumerator Implements IEnumerable.GetEnumerator
                Return GetEnumerator()
            End Function

            ''' <summary>
            ''' Close and Dispose do nothing, so the ResourceSet from GetResourceSet stays open.
            ''' </summary>
            Public Sub Close() Implements IResourceReader.Close
            End Sub

            Public Sub Dispose() Implements IDisposable.Dispose
            End Sub
        End Class
    End Class

End Namespace
