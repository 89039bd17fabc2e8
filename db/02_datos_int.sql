-- Interfaces y servicios: páginas en el menú, fechas de sincronización con el ERP y dirección del servidor SAP
-- (esta máquina: el sustituto no llama a ningún servidor).
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Plantillas de listas de chequeo', 'checkdest', '~/forms/samm/checkdest.aspx', 1, 40, '01', uuid(), 1, now()),
('Inventario SAP', 'interfaces_cylanix_inventario', '~/interfaces/cylanix/inventario.aspx', 1, 41, '01', uuid(), 1, now()),
('Sincronización con el ERP', 'interfases_telrezo_maestros', '~/interfaces/telrezo/maestros.aspx', 1, 42, '01', uuid(), 1, now()),
('Inventario de la mina', 'interfaces_telrezo_invMina', '~/interfaces/telrezo/invMina.aspx', 1, 43, '01', uuid(), 1, now()),
('Inventario ASW', 'interfaces_telrezo_inventario', '~/interfaces/telrezo/inventario.aspx', 1, 44, '01', uuid(), 1, now());
insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo) values
('fechaclientes', 'interfaz', '', 'Última sincronización de clientes con el ERP (yyyyMMddHHmmss)', '01', uuid(), 1, now()),
('fechaequipos', 'interfaz', '', 'Última sincronización de equipos con el ERP', '01', uuid(), 1, now()),
('fecharepuestos', 'interfaz', '', 'Última sincronización de repuestos y precios con el ERP', '01', uuid(), 1, now()),
('fechafacturas', 'interfaz', '', 'Última sincronización de facturas con el ERP', '01', uuid(), 1, now()),
('sincronizacion', 'general', '127.0.0.1', 'Servidor SAP de la interfaz de inventario', '01', uuid(), 1, now());

-- Juego de datos del ERP de los sustitutos (stubs/interfaces).
insert into erp_cliente values
('C001', '900100200', 'Minera del Norte', 'Calle 1 # 2-3', '6010001', 'compras@mineranorte.test', '2026-01-10', '2026-01-10'),
('C002', '900300400', 'Transportes Andinos', 'Carrera 5 # 6-7', '6010002', 'flota@andinos.test', '2026-02-15', '2026-03-01');
insert into erp_equipo values
('SER-1001', 'Cargador 980', 'C001', '2026-01-12'),
('SER-1002', 'Camión 777', 'C002', '2026-02-20');
insert into erp_repuesto values
('FIL-100', 'Filtro de aceite', 45000, '2026-01-05', '2026-01-05'),
('FIL-200', 'Filtro de aire', 80000, '2026-01-05', '2026-03-02'),
('COR-300', 'Correa del ventilador', 120000, '2026-02-01', '2026-02-01');
insert into erp_existencia values
('FIL-100', 'B01', 12, 40000, 'A-1', 10, 2, 0),
('FIL-200', 'B01', 5, 75000, 'A-2', 5, 0, 3),
('FIL-100', 'B02', 3, 41000, '', 3, 0, 0),
('COR-300', 'B02', 0, 110000, 'C-9', 0, 0, 1);
insert into erp_factura values
(5001, 'C001', '2026-03-05', 1500000),
(5002, 'C002', '2026-03-06', 820000);
