# Claves de texto que piden las páginas de tablas del menú y que res_metadata / res_campoGrilla no tienen.
# Las páginas: filas de gui_funcionalidad con url; las columnas: la base creada con db/01_esquema*.sql (information_schema).
# Uso, desde la raíz: python3 tools/clavesTablas.py . -h127.0.0.1 -P<puerto> -usamm -psamm samm
# Escribe "archivo<TAB>clave<TAB>página" por cada clave que falta (en minúsculas, como las nombra el código); la búsqueda
# (samcore.Aplicacion.f_str_textoRecurso) no distingue mayúsculas.
import re, glob, os, sys, subprocess, collections
raiz, db = sys.argv[1], sys.argv[2:]
def sql(q):
    return [l.split('\t') for l in subprocess.run(['mariadb', '--no-defaults', '-N', '-B', *db, '-e', q], capture_output=True, text=True, check=True).stdout.splitlines()]
have = {}
for a in ('res_metadata', 'res_campoGrilla'):  # la búsqueda no distingue mayúsculas: una clave repetida así la rompe
    claves = collections.Counter(k.lower() for k in re.findall(r'<data name="([^"]+)"', open(f'{raiz}/framework/Resources/{a}.resx', encoding='utf-8-sig').read()))
    have[a] = set(claves)
    for k in (k for k, n in claves.items() if n > 1): print(f'{a}\t{k}\trepetida', file=sys.stderr)
def tiene(archivos, clave): return any(clave.lower() in have[a] for a in archivos)
grilla, metadata = ('res_campoGrilla', 'res_metadata'), ('res_metadata',)
cols, escritas = collections.defaultdict(list), collections.defaultdict(set)
for t, c, x in sql("select table_name, column_name, extra from information_schema.columns where table_schema = database() order by table_name, ordinal_position"):
    cols[t.lower()].append(c)
    if 'GENERATED' not in x.upper(): escritas[t.lower()].add(c.replace('.', '_').lower())
# Capa de datos: la clase de cada tabla, su base y sus propiedades a_<tipo>_<columna>.
base, props = {}, collections.defaultdict(set)
for f in glob.glob(f'{raiz}/framework/capadatos/*.vb'):
    for m in re.finditer(r'Public Class (\w+)\s+Inherits (\w+)(.*?)End Class', open(f, encoding='utf-8-sig').read(), re.S):
        base[m[1].lower()] = m[2].lower()
        props[m[1].lower()] |= set(re.findall(r'Property a_(?:str|int|lng|dbl|dec|bol|dat)_(\w+)', m[3]))
def nombreBD(c): return re.sub(r'(documento|catalogo)_(ot|solicitud|cotizacion|alquiler|salida|entrada|requisicion|traslado|ordenCompra|gasto|equipo|otro|repuesto|tempario|actividad|producto)(?=_|$)', r'\1.\2', c, flags=re.I)
# Páginas que heredan de la de tablas (frm_tabla): grilla, Información y formulario.
pares = [p for f in glob.glob(f'{raiz}/build/**/*.vb', recursive=True) for p in re.findall(r'Class (\w+)\s+Inherits (?:samm_web\.)?(\w+)', open(f, encoding='utf-8-sig').read())]
hijas = {'frm_tabla'}
for _ in pares: hijas |= {c for c, b in pares if b in hijas}
auditoria = {'id', 'eid', 'uid', 'id_usuario_creo', 'fecha_creo', 'id_usuario_modifico', 'fecha_modifico', 'active', 'fechacreacion', 'fechamodificacion'}
falta = {}
def pedir(archivo, clave, pagina):
    falta.setdefault((archivo, clave.lower()), pagina)
    have[archivo].add(clave.lower())
paginas = []
for (url,) in sql("select url from gui_funcionalidad where active = 1 and id_tipoFuncionalidad = 1 and url like '~/forms/%.aspx%' order by id"):
    pagina = url[2:].split('?')[0]
    tabla, marcado = os.path.basename(pagina)[:-5], open(f'{raiz}/web/{pagina}', encoding='utf-8-sig').read()
    clases, c = [], tabla.lower()
    while c in base: clases.append(c); c = base[c]
    columnas = set().union(*(escritas.get(nombreBD(c).lower(), set()) for c in clases))
    paginas.append((pagina, tabla, marcado, re.search(r'Inherits="(?:\w+\.)*(\w+)"', marcado)[1], cols.get(f'view_{tabla}'.lower(), []), clases, columnas))
for pagina, tabla, marcado, clase, vista, clases, columnas in paginas:
    if clase in hijas:  # Información: el nombre y el código del registro
        nombre = 'catalogo' if 'cat_catalogo' in clases[1:] else tabla.split('_', 1)[1]  # los subtipos del catálogo: catalogo, catalogo_codigo
        for c in (nombre, nombre + '_codigo'):
            if c.lower() in map(str.lower, vista) and not tiene(metadata, f'{tabla}_{c}'): pedir('res_metadata', f'{tabla}_{c}', pagina)
    ascx = f'{raiz}/web/controles/formsV/{tabla}.ascx'
    if os.path.exists(ascx) and re.search(r'Inherits="samm_web\.formulario(Generico|Tercero)"', open(ascx, encoding='utf-8-sig').read()):
        for p in sorted(set().union(*(props[c] for c in clases))):
            if p.lower() in columnas and p.lower() not in ('id', 'active') and not tiene(metadata, f'{tabla}_{p}'): pedir('res_metadata', f'{tabla}_{p}', pagina)
for pagina, tabla, marcado, clase, vista, clases, columnas in paginas:
    if clase in hijas or 'samtags:Grilla' in marcado:  # encabezados: <tabla>_<columna>, si no la columna sola
        for c in vista:
            if not tiene(grilla, f'{tabla}_{c}') and not tiene(grilla, c):
                pedir('res_campoGrilla', f'{tabla}_{c}' if c.lower() in columnas - auditoria else c, pagina)
for (archivo, clave), pagina in sorted(falta.items()):
    print(f'{archivo}\t{clave}\t{pagina}')
print(len(falta), 'claves faltan', file=sys.stderr)
