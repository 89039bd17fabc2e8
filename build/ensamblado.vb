' Atributo de ensamblado común: da al compilador al menos un archivo en los proyectos cuyas carpetas aún
' están todas fuera de la compilación (samm_controles, App), para que compilen vacíos y se puedan referenciar.
<Assembly: System.Reflection.AssemblyProduct("SAMM")>
