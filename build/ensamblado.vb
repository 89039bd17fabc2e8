' Atributo de ensamblado común: da al compilador al menos un archivo en los proyectos sin código propio
' (App mientras sus carpetas estén fuera de la compilación, App_GlobalResources), para que compilen y se puedan referenciar.
<Assembly: System.Reflection.AssemblyProduct("Gestión de mantenimiento")>
