' Atributo de ensamblado común de App y App_GlobalResources: a éste, que no tiene código propio, le da al compilador al
' menos un archivo, para que compile y se pueda referenciar.
<Assembly: System.Reflection.AssemblyProduct("Gestión de mantenimiento")>
