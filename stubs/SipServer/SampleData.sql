-- Sample data of the SipServer stand-in (stubs/SipServer), loaded into an in-memory SQLite database at start.
-- Every name, number and text in it is invented.

-- Patent families with their texts (English), applicants (ass = auid), name variants (assterm = atid), inventors, classes
CREATE TABLE fam(id INTEGER PRIMARY KEY, title TEXT, abst TEXT, clm TEXT, dsc TEXT);
CREATE TABLE ass(id INTEGER PRIMARY KEY, name TEXT);
CREATE TABLE assterm(id INTEGER PRIMARY KEY, assid INT, term TEXT);
CREATE TABLE inv(id INTEGER PRIMARY KEY, name TEXT);
CREATE TABLE famass(famid INT, assid INT);
CREATE TABLE faminv(famid INT, invid INT);
CREATE TABLE cls(famid INT, typ TEXT, code TEXT);
-- Members (one application each), their documents (A and B publications), legal status events
-- (rsorg: 1,2 published, 3,4 granted, 5 dead, 7 utility model), priorities, citations
-- (docid cites citdocid; src: 1 search report, 2 applicant, 4 examination, 8 opposition, 16 third party)
-- Country ids, the CcId of the client's constant database (ccid conditions)
CREATE TABLE country(id INTEGER PRIMARY KEY, cc TEXT);
INSERT INTO country VALUES (1, 'AT'), (2, 'AU'), (3, 'BE'), (4, 'BR'), (5, 'CA'), (6, 'CH'), (7, 'CN'), (8, 'CZ'), (9, 'DE'), (10, 'DK'),
(11, 'EP'), (12, 'ES'), (13, 'FI'), (14, 'FR'), (15, 'GB'), (16, 'IN'), (17, 'IT'), (18, 'JP'), (19, 'KR'), (20, 'MX'), (21, 'NL'),
(22, 'NO'), (23, 'PL'), (24, 'RU'), (25, 'SE'), (26, 'TW'), (27, 'US'), (28, 'WO');
CREATE TABLE m0(id, famid, cc, appno, filed, pubno, kd, pubdat, grantno, grantkd, granted, lapsed);
CREATE TABLE mem(id INTEGER PRIMARY KEY, famid INT, cc TEXT, appno TEXT, filed TEXT, vsn TEXT);
CREATE TABLE doc(id INTEGER PRIMARY KEY, memid INT, docno TEXT, kd TEXT, pubdat TEXT, lg TEXT);
CREATE TABLE ls(memid INT, dat TEXT, code TEXT, rsorg INT, txt TEXT);
CREATE TABLE prio(famid INT, cc TEXT, no TEXT, dat TEXT);
CREATE TABLE cit(docid INT, citdocid INT, cat TEXT, src INT);
-- Networks (tree), users, user groups
CREATE TABLE tree(id INTEGER PRIMARY KEY, name TEXT, logo TEXT);
CREATE TABLE usr(id INTEGER PRIMARY KEY, nme TEXT, pw TEXT, prenme TEXT, lnme TEXT, email TEXT, cmpnme TEXT, treeid INT, superadmin INT, lic INT, balance INT);
CREATE TABLE grp(id INTEGER PRIMARY KEY, treeid INT, term TEXT);
CREATE TABLE grpusr(grpid INT, usrid INT);
-- Public segments (ids from 100000000; owner = the user's own folder; notrel = the "not relevant" bin),
-- permissions of users or groups (1 read, 3 +assign, 7 +write, 15 +admin; a segment without entries
-- for the user inherits its parent's), assigned members, observation, notification, filters
CREATE TABLE sgt(id INTEGER PRIMARY KEY, parid INT, treeid INT, txt TEXT, dsc TEXT DEFAULT '', cmt TEXT DEFAULT '', srchid INT DEFAULT 0, fltid INT DEFAULT 0, owner INT DEFAULT 0, notrel INT DEFAULT 0, cruid INT, crtme TEXT, lmoduid INT, lmodtme TEXT);
CREATE TABLE sgtpms(sgtid INT, usrid INT, grpid INT, pms INT);
CREATE TABLE famsgt(sgtid INT, famid INT, memid INT, usrid INT, lmod TEXT);
CREATE TABLE sgtsel(sgtid INT, usrid INT, emailflag INT, fltid INT);
CREATE TABLE sgtntfy(sgtid INT, usrid INT, ntfy INT, prd INT);
CREATE TABLE flt(id INTEGER PRIMARY KEY, treeid INT, name TEXT);
-- Stored state: options (owner usrid=.. or treeid=..), result tables and who may read them, members'
-- read status per user, versions of a network's family comments, additional fields, evaluations,
-- applicant groups, document links
CREATE TABLE opt(owner TEXT, name TEXT, type INT, value TEXT, PRIMARY KEY(owner, name));
CREATE TABLE rtab(id INTEGER PRIMARY KEY, usrid INT, crtme TEXT);
CREATE TABLE rtabmem(tabid INT, pos INT, memid INT);
CREATE TABLE rtabpub(tabid INT, usrid INT, pms INT);
CREATE TABLE memstat(usrid INT, memid INT, stat INT, PRIMARY KEY(usrid, memid));
CREATE TABLE famcmt(famid INT, treeid INT, cmt TEXT, lmod TEXT, lmodusr INT, crtme TEXT, crusr INT);
CREATE TABLE addfld(id INTEGER PRIMARY KEY, treeid INT, name TEXT);
CREATE TABLE addfldval(fldid INT, docid INT, value TEXT, usrid INT, lmod TEXT);
CREATE TABLE evgrp(id INTEGER PRIMARY KEY, treeid INT, parid INT, name TEXT, dsc TEXT, usrid INT);
CREATE TABLE eveval(id INTEGER PRIMARY KEY, treeid INT, name TEXT, dsc TEXT, cancmt INT, usrid INT);
CREATE TABLE evtogrp(grpid INT, evid INT, pos INT);
CREATE TABLE evval(id INTEGER PRIMARY KEY, evid INT, parent INT, pos INT, name TEXT, dsc TEXT, requirecmt INT);
CREATE TABLE assgrp(id INTEGER PRIMARY KEY, usrid INT, name TEXT, netpms INT);
CREATE TABLE assgrprel(agid INT, auid INT, atid INT);
CREATE TABLE doclink(id INTEGER PRIMARY KEY, treeid INT, docid INT, crusr INT, lmodusr INT, crtme TEXT, lmodtme TEXT, title TEXT, dest TEXT);
-- One result row per member (Result table of a search answer): its latest document, applicants,
-- inventors and the legal-status type bits of its latest event (1 not specified, 2 published, 4 granted, 8 dead, 16 utility)
CREATE VIEW memrow AS SELECT m.famid famId, m.id memId, d.id docId, m.cc CC, m.appno muan, d.docno DocNo, d.kd KD,
 f.title muTitle, m.filed muFiled,
 (SELECT group_concat(a.name, '; ') FROM famass x JOIN ass a ON a.id = x.assid WHERE x.famid = m.famid) muAss,
 (SELECT group_concat(i.name, '; ') FROM faminv x JOIN inv i ON i.id = x.invid WHERE x.famid = m.famid) muInv,
 m.vsn muVSN,
 coalesce((SELECT CASE WHEN rsorg IN (1, 2) THEN 2 WHEN rsorg IN (3, 4) THEN 4 WHEN rsorg = 5 THEN 8 WHEN rsorg = 7 THEN 16 ELSE 1 END
  FROM ls WHERE memid = m.id ORDER BY dat DESC LIMIT 1), 1) murs
 FROM mem m JOIN fam f ON f.id = m.famid JOIN doc d ON d.id = (SELECT id FROM doc WHERE memid = m.id ORDER BY pubdat DESC LIMIT 1);

INSERT INTO fam VALUES
(1,'Centrifugal pump with magnetic coupling','A centrifugal pump has an impeller driven through a magnetic coupling, so that the pump chamber is sealed by a containment can without a shaft seal.','1. A centrifugal pump comprising an impeller, a containment can and a magnetic coupling that transmits the drive torque through the containment can.','Shaft seals of pumps wear and leak. In the embodiment an inner magnet ring sits on the impeller shaft and an outer magnet ring on the motor shaft.'),
(2,'Check valve for low-pressure water lines','A check valve with a flexible disc closes at very low back pressure and opens with a pressure loss of less than 5 mbar.','1. A check valve comprising a housing, a valve seat and a flexible disc clamped at its centre.','Spring-loaded valves need a high opening pressure. The disc of the embodiment is made of EPDM and rests on a conical seat.'),
(3,'Battery cell housing with cooling channels','A housing for prismatic battery cells has cooling channels in its side walls through which a liquid coolant flows.','1. A battery housing comprising side walls with integrated cooling channels and an inlet and an outlet for a liquid coolant.','Battery cells age faster when hot. The extruded aluminium walls of the embodiment contain four parallel channels.'),
(4,'Plate heat exchanger with turbulence ribs','The plates of a heat exchanger carry ribs inclined to the flow, so that the flow becomes turbulent at low speed and heat transfer improves.','1. A plate heat exchanger comprising stacked plates each having ribs inclined at 30 to 60 degrees to the main flow direction.','Laminar flow limits heat transfer in compact exchangers. The ribs of the embodiment are pressed into stainless steel plates.'),
(5,'Wind turbine blade with de-icing heater','A rotor blade has a heating layer of carbon fibres near its leading edge and a controller that switches it on when ice is detected.','1. A wind turbine blade comprising a heating layer of carbon fibres near the leading edge and an ice sensor connected to a controller.','Ice on blades reduces output and causes imbalance. The heating layer of the embodiment is supplied through slip rings.'),
(6,'Solar module mounting clamp','A clamp fixes the frames of two neighbouring solar modules to a rail with a single screw and grounds them at the same time.','1. A mounting clamp comprising a clamping body, a screw and a grounding tooth that cuts into the module frame when the screw is tightened.','Separate grounding parts make assembly slow. The clamp of the embodiment is extruded aluminium with a stainless steel tooth.'),
(7,'Electric motor stator with hairpin winding','A stator carries a winding of rectangular hairpin conductors whose ends are welded in one plane, which raises the copper fill factor.','1. A stator comprising a laminated core with slots and hairpin conductors of rectangular cross section whose free ends are welded in a common plane.','Round wire windings leave gaps in the slots. The embodiment has four conductor layers per slot.'),
(8,'Gear pump for viscous media','An external gear pump has relief grooves in its side plates, so that highly viscous media are pumped without pressure peaks.','1. A gear pump comprising two meshing gears and side plates having relief grooves that connect the trapped volume with the outlet.','Fluid trapped between the teeth causes noise and wear. The relief grooves of the embodiment are 0.5 mm deep.'),
(9,'Pressure sensor with ceramic membrane','A pressure sensor has a ceramic membrane with thick-film resistors forming a bridge circuit and resists aggressive media.','1. A pressure sensor comprising a ceramic membrane, thick-film resistors printed on the membrane and an evaluation circuit.','Metal membranes corrode in aggressive media. The membrane of the embodiment is aluminium oxide.'),
(10,'Ventilated brake disc','A brake disc has curved cooling vanes between its friction rings that lower the disc temperature during repeated braking.','1. A brake disc comprising two friction rings connected by curved vanes whose inlet angle differs from their outlet angle.','Straight vanes move little air at low speed. The vanes of the embodiment are cast in grey iron.'),
(11,'Filter cartridge with pleated fleece','A filter cartridge has a pleated fleece held by a spiral band, so that the pleats keep their distance at high flow.','1. A filter cartridge comprising a pleated filter fleece, two end caps and a spiral band wound around the pleats.','Pleats collapse at high flow and block the filter. The band of the embodiment is glued to every pleat tip.'),
(12,'Hydraulic cylinder with end-position damping','A hydraulic cylinder has a damping sleeve on its piston that throttles the outflow shortly before the end position.','1. A hydraulic cylinder comprising a piston, a damping sleeve and a throttle bore that leads to the outlet when the sleeve enters the cylinder head.','Pistons hitting the end stop cause shocks. The throttle of the embodiment is adjusted by a screw.'),
(13,'Charging connector with temperature monitoring','A charging connector for electric vehicles has temperature sensors at its contacts, so that the charging current is reduced before they overheat.','1. A charging connector comprising power contacts, a temperature sensor at each power contact and a signal line to the charging station.','Worn contacts heat up during fast charging. The sensors of the embodiment are NTC resistors.'),
(14,'Bearing seal with labyrinth lip','A rolling bearing seal combines a contact lip with a labyrinth, so that dirt is kept out with little friction.','1. A bearing seal comprising a carrier ring, a contact lip and a labyrinth formed by two axially overlapping collars.','Contact seals cause friction losses. The embodiment has one light contact lip and two labyrinth collars.'),
(15,'Robot gripper with soft fingers','A gripper has elastomer fingers that are bent by compressed air and grip delicate objects of different shapes.','1. A gripper comprising at least two elastomer fingers each having chambers that bend the finger when supplied with compressed air.','Rigid grippers damage fruit and similar goods. The fingers of the embodiment are cast of silicone.'),
(16,'Conveyor belt tracking device','A tracking device detects the lateral position of a conveyor belt and tilts a steering roller to keep the belt centred.','1. A conveyor comprising a belt, an edge sensor and a steering roller tilted by an actuator depending on the signal of the edge sensor.','Belts run off to one side and get damaged. The actuator of the embodiment is an electric linear drive.'),
(17,'Thermostatic valve with wax element','A thermostatic valve has a wax element whose expansion moves the valve plate and a bypass that opens at overtemperature.','1. A thermostatic valve comprising a wax element, a valve plate moved by the wax element and a bypass valve.','Cooling circuits need a fast response. The wax of the embodiment melts at 82 degrees Celsius.'),
(18,'Compressor impeller made by additive manufacturing','A compressor impeller is built layer by layer and has internal cavities that reduce its mass without lowering its strength.','1. A compressor impeller comprising a hub and blades formed in one piece by additive manufacturing, the hub having internal cavities.','Light impellers accelerate faster. The impeller of the embodiment is made of a titanium alloy by laser melting.'),
(19,'Fuel cell bipolar plate','A bipolar plate of stamped metal sheets has flow fields whose channel depth decreases along the flow, so that the gas is spread evenly.','1. A bipolar plate comprising two metal sheets with flow fields whose channel depth decreases from the inlet to the outlet.','Uneven gas distribution lowers the cell voltage. The sheets of the embodiment are 0.1 mm thick.'),
(20,'Peristaltic pump with tube holder','A peristaltic pump has a tube holder that swings open, so that the tube is changed without tools.','1. A peristaltic pump comprising a rotor with rollers, a tube bed and a tube holder pivoted on the housing and locked by a latch.','Changing tubes takes time in laboratories. The holder of the embodiment is made of transparent plastic.'),
(21,'Water meter with ultrasonic measuring path','A water meter measures the flow by the transit time of ultrasound along a path reflected twice by mirrors in the pipe.','1. A water meter comprising two ultrasonic transducers and two mirrors that reflect the ultrasound along a W-shaped path.','Mechanical meters wear. The mirrors of the embodiment are made of stainless steel.'),
(22,'LED driver with dimming circuit','An LED driver lowers the current in steps and, at low brightness, switches it by pulse-width modulation, so that no flicker is visible.','1. An LED driver comprising a current source adjustable in steps and a pulse-width modulator active below a set brightness.','Pure pulse-width modulation flickers at low brightness. The modulator of the embodiment runs at 20 kHz.'),
(23,'Sealing jaw for packaging machines','A sealing jaw has heating zones that are controlled separately, so that films of different thickness are sealed evenly.','1. A sealing jaw comprising at least two heating zones, a temperature sensor in each zone and a controller for each zone.','Film thickness varies across the seam. The jaw of the embodiment has three zones.'),
(24,'Drill bit with internal cooling channel','A drill bit has a helical cooling channel that follows the flutes and ends close to the cutting edges.','1. A drill bit comprising flutes and a cooling channel that runs helically along the flutes and opens at the tip.','Straight channels weaken the bit. The bit of the embodiment is extruded cemented carbide.'),
(25,'Heat pump with natural refrigerant','A heat pump uses propane as refrigerant in a sealed outdoor unit, so that no refrigerant can enter the building.','1. A heat pump comprising an outdoor unit that holds the whole refrigerant circuit filled with propane and a water circuit leading into the building.','Synthetic refrigerants harm the climate. The outdoor unit of the embodiment holds less than 500 g of propane.'),
(26,'Diaphragm pump for dosing chemicals','A dosing pump has a diaphragm moved by a stepper motor, so that small volumes are dosed accurately.','1. A dosing pump comprising a diaphragm, a stepper motor and a cam that turns the rotation of the motor into a stroke of the diaphragm.','Solenoid dosing pumps dose in pulses. The stepper motor of the embodiment makes 200 steps per stroke.'),
(27,'Battery management system with balancing circuit','A battery management system moves charge from the strongest to the weakest cell through a transformer instead of burning it in resistors.','1. A battery management system comprising cell voltage monitors and an active balancing circuit with a transformer coupled to each cell.','Passive balancing wastes energy. The transformer of the embodiment has one winding per cell.'),
(28,'Actuator for a ventilation flap','An actuator for a ventilation flap has a spring that closes the flap when power fails and a brake that holds it in any position.','1. An actuator comprising an electric motor, a return spring and a brake that holds the flap while the motor is at rest.','Flaps must close safely in case of fire. The brake of the embodiment is a wrap spring.'),
(29,'Pipe coupling with press ring','A pipe coupling has a press ring that is pushed over a slotted sleeve and clamps the pipe without a press tool.','1. A pipe coupling comprising a body, a slotted sleeve and a press ring that narrows the sleeve when pushed over it.','Press tools are expensive for installers. The ring of the embodiment is pushed on by hand with a lever.'),
(30,'Vacuum pump with oil separator','A rotary vane vacuum pump has an oil separator with a coalescing filter in its outlet, so that almost no oil mist leaves the pump.','1. A rotary vane vacuum pump comprising a rotor with vanes, an oil sump and an oil separator with a coalescing filter at the outlet.','Oil mist pollutes the air in workshops. The filter of the embodiment returns the oil to the sump through a float valve.');
INSERT INTO ass VALUES
(1,'Nordtal Pumpen GmbH'),
(2,'Fabrikam Fluid Systems Inc.'),
(3,'Kestrel Energy AG'),
(4,'Bluefjord Motors AS'),
(5,'Hanami Seiki K.K.'),
(6,'Rotmann Hydraulik GmbH'),
(7,'Lumeo Lighting B.V.'),
(8,'Contoso Automation Ltd.'),
(9,'Sud-Thermik S.A.'),
(10,'Westbrook Tools Corp.');
INSERT INTO assterm(assid,term) VALUES
(1,'NORDTAL PUMPEN GMBH'),
(1,'Nordtal Pumpen'),
(2,'FABRIKAM FLUID SYSTEMS'),
(2,'Fabrikam Fluid Sys Inc'),
(3,'KESTREL ENERGY AG'),
(3,'Kestrel Energie AG'),
(4,'BLUEFJORD MOTORS'),
(5,'HANAMI SEIKI KK'),
(6,'ROTMANN HYDRAULIK'),
(7,'LUMEO LIGHTING BV'),
(8,'CONTOSO AUTOMATION'),
(9,'SUD THERMIK SA'),
(10,'WESTBROOK TOOLS');
INSERT INTO inv VALUES
(1,'Anna Berger'),
(2,'Jonas Keller'),
(3,'Mei Tanaka'),
(4,'Lars Holm'),
(5,'Sofia Marin'),
(6,'Peter Vogt'),
(7,'Ines Roth'),
(8,'Tom Fischer'),
(9,'Clara Weiss'),
(10,'Kenji Sato'),
(11,'Maria Lopez'),
(12,'Erik Lund'),
(13,'Nina Brandt'),
(14,'Paul Meyer'),
(15,'Lea Wolf');
INSERT INTO famass VALUES
(1,1),
(2,6),
(3,3),
(4,9),
(5,3),
(6,8),
(7,4),
(8,1),
(8,6),
(9,9),
(10,4),
(11,2),
(12,6),
(13,4),
(13,8),
(14,5),
(15,8),
(16,8),
(17,9),
(18,2),
(19,3),
(20,1),
(21,5),
(21,9),
(22,7),
(23,8),
(24,10),
(25,9),
(25,3),
(26,1),
(27,3),
(27,4),
(28,9),
(29,6),
(29,10),
(30,1),
(30,2);
INSERT INTO faminv VALUES
(1,1),
(1,2),
(2,6),
(3,3),
(3,4),
(4,5),
(5,7),
(5,8),
(6,9),
(7,10),
(7,11),
(8,1),
(8,6),
(9,12),
(10,13),
(11,14),
(12,6),
(12,15),
(13,10),
(14,3),
(15,9),
(15,11),
(16,2),
(17,5),
(17,12),
(18,7),
(19,4),
(19,8),
(20,1),
(21,12),
(21,14),
(22,13),
(23,15),
(24,2),
(24,15),
(25,5),
(26,6),
(26,1),
(27,4),
(28,11),
(29,14),
(30,1),
(30,7);
INSERT INTO cls VALUES
(1,'IPC','F04D13/02'),
(1,'IPC','F04D29/42'),
(1,'CPC','F04D13/026'),
(2,'IPC','F16K15/14'),
(2,'CPC','F16K15/148'),
(3,'IPC','H01M10/613'),
(3,'IPC','H01M50/20'),
(3,'CPC','H01M10/6556'),
(4,'IPC','F28F3/04'),
(4,'IPC','F28D9/00'),
(4,'CPC','F28F3/046'),
(5,'IPC','F03D80/40'),
(5,'CPC','F03D80/40'),
(5,'CPC','Y02E10/72'),
(6,'IPC','H02S20/23'),
(6,'IPC','F24S25/636'),
(6,'CPC','H02S20/23'),
(7,'IPC','H02K3/12'),
(7,'IPC','H02K15/04'),
(7,'CPC','H02K3/12'),
(8,'IPC','F04C2/18'),
(8,'IPC','F04C15/06'),
(8,'CPC','F04C2/18'),
(9,'IPC','G01L9/00'),
(9,'IPC','G01L19/06'),
(9,'CPC','G01L9/0055'),
(10,'IPC','F16D65/12'),
(10,'CPC','F16D65/128'),
(11,'IPC','B01D46/52'),
(11,'IPC','B01D29/21'),
(11,'CPC','B01D46/521'),
(12,'IPC','F15B15/22'),
(12,'CPC','F15B15/224'),
(13,'IPC','B60L53/16'),
(13,'IPC','H01R13/66'),
(13,'CPC','B60L53/16'),
(14,'IPC','F16C33/78'),
(14,'IPC','F16J15/447'),
(14,'CPC','F16C33/7883'),
(15,'IPC','B25J15/12'),
(15,'CPC','B25J15/12'),
(16,'IPC','B65G39/16'),
(16,'IPC','B65G43/02'),
(16,'CPC','B65G39/16'),
(17,'IPC','G05D23/02'),
(17,'IPC','F01P7/16'),
(17,'CPC','G05D23/022'),
(18,'IPC','F04D29/28'),
(18,'IPC','B33Y80/00'),
(18,'CPC','F04D29/284'),
(18,'CPC','B33Y80/00'),
(19,'IPC','H01M8/0206'),
(19,'IPC','H01M8/026'),
(19,'CPC','H01M8/0206'),
(19,'CPC','Y02E60/50'),
(20,'IPC','F04B43/12'),
(20,'CPC','F04B43/1253'),
(21,'IPC','G01F1/66'),
(21,'CPC','G01F1/662'),
(22,'IPC','H05B45/10'),
(22,'IPC','H05B45/325'),
(22,'CPC','H05B45/10'),
(23,'IPC','B65B51/10'),
(23,'IPC','B29C65/18'),
(23,'CPC','B65B51/10'),
(24,'IPC','B23B51/06'),
(24,'CPC','B23B51/068'),
(25,'IPC','F25B30/02'),
(25,'IPC','F24D3/18'),
(25,'CPC','F25B30/02'),
(25,'CPC','Y02B30/12'),
(26,'IPC','F04B43/04'),
(26,'IPC','F04B13/00'),
(26,'CPC','F04B43/04'),
(27,'IPC','H02J7/00'),
(27,'IPC','H01M10/44'),
(27,'CPC','H02J7/0016'),
(28,'IPC','F24F13/14'),
(28,'IPC','F16K31/04'),
(28,'CPC','F24F13/1426'),
(29,'IPC','F16L37/091'),
(29,'IPC','F16L19/06'),
(29,'CPC','F16L37/091'),
(30,'IPC','F04C25/02'),
(30,'IPC','F04C29/02'),
(30,'CPC','F04C29/026');
-- members: id, family, country, application no., filed, publication no., kind, published, grant no. (when it differs), grant kind, granted, lapsed
INSERT INTO m0 VALUES
(1011,1,'DE','DE201001011','20100610','102011104231','A1','20111227',NULL,'B4','20141227','20161215'),
(1012,1,'JP','JP201101012','20110710','2011105021','A','20111216','6071852','B2','20140717',NULL),
(1021,2,'DE','DE201001021','20101014','102012108462','A1','20120504',NULL,'B4','20160513','20180721'),
(1022,2,'EP','EP201101022','20111014','3103517','A1','20120426',NULL,'B1','20140422','20150324'),
(1031,3,'DE','DE201101031','20110225','102012112693','U1','20120904',NULL,NULL,NULL,NULL),
(1032,3,'WO','WO201201032','20120225','2012016113','A1','20120831',NULL,NULL,NULL,'20141024'),
(1033,3,'JP','JP201201033','20120326','2012110042','A','20120915','6073343','B2','20140507',NULL),
(1034,3,'US','US201201034','20120225','20120107919','A1','20120828','9141658','B2','20151005',NULL),
(1041,4,'FR','FR201101041','20110722','3010419','A1','20130129',NULL,'B1','20141214',NULL),
(1042,4,'WO','WO201201042','20120721','2013022226','A1','20130127',NULL,NULL,NULL,'20140618'),
(1043,4,'EP','EP201201043','20120721','3107034','A1','20130205',NULL,'B1','20150606',NULL),
(1051,5,'DE','DE201101051','20111114','102013116924','A1','20130525',NULL,'B4','20160219',NULL),
(1052,5,'US','US201201052','20121113','20130115838','A1','20130517',NULL,NULL,NULL,NULL),
(1061,6,'GB','GB201201061','20120326','2510311','A','20130927',NULL,NULL,NULL,NULL),
(1062,6,'WO','WO201301062','20130326','2013028339','A1','20130927',NULL,NULL,NULL,'20150226'),
(1071,7,'EP','EP201201071','20120820','3110551','A1','20140302',NULL,'B1','20161029',NULL),
(1072,7,'WO','WO201301072','20130820','2014034452','A1','20140310',NULL,NULL,NULL,'20141125'),
(1073,7,'US','US201301073','20130820','20140123757','A1','20140225',NULL,NULL,NULL,'20150524'),
(1074,7,'DE','DE201301074','20130919','102014121155','A1','20140303',NULL,'B4','20171224',NULL),
(1081,8,'DE','DE201201081','20121203','102014125386','A1','20140617',NULL,NULL,NULL,NULL),
(1082,8,'WO','WO201301082','20131203','2014040565','A1','20140617',NULL,NULL,NULL,NULL),
(1091,9,'FR','FR201301091','20130427','3010838','A1','20141103',NULL,'B1','20180716',NULL),
(1092,9,'JP','JP201401092','20140527','2014115063','A','20141104','6077532','B2','20160814',NULL),
(1101,10,'EP','EP201301101','20130904','3114068','A1','20150323',NULL,'B1','20170916',NULL),
(1102,10,'US','US201401102','20140904','20150131676','A1','20150321','9150974','B2','20161004','20171121'),
(1103,10,'JP','JP201401103','20141004','2015120084','A','20150320','6078313','B2','20170715',NULL),
(1111,11,'US','US201301111','20131227','20150139595','A1','20150717','9152207','B2','20190512',NULL),
(1112,11,'JP','JP201501112','20150126','2015125105','A','20150710','6078952','B2','20170806',NULL),
(1113,11,'DE','DE201501113','20150126','102015129617','A1','20150717',NULL,'B4','20170402','20190302'),
(1121,12,'DE','DE201401121','20140530','102015133848','A1','20151202',NULL,NULL,NULL,NULL),
(1122,12,'US','US201501122','20150530','20150147514','A1','20151214',NULL,NULL,NULL,'20160724'),
(1131,13,'EP','EP201401131','20140922','3117585','A1','20160401',NULL,NULL,NULL,NULL),
(1132,13,'WO','WO201501132','20150922','2016046678','A1','20160331',NULL,NULL,NULL,NULL),
(1133,13,'US','US201501133','20150922','20160155433','A1','20160328','9155221','B2','20180326',NULL),
(1134,13,'JP','JP201501134','20151022','2016130126','A','20160408','6080514','B2','20180406',NULL),
(1141,14,'JP','JP201501141','20150130','2016135147','A','20160816','6081011','B2','20200116','20200831'),
(1142,14,'DE','DE201601142','20160229','102016138079','A1','20160808',NULL,'B4','20180707',NULL),
(1151,15,'GB','GB201501151','20150620','2510622','A','20161226',NULL,'B','20190420',NULL),
(1152,15,'EP','EP201601152','20160619','3121102','A1','20170107',NULL,NULL,NULL,NULL),
(1161,16,'GB','GB201501161','20151007','2510933','A','20170413',NULL,'B','20190224',NULL),
(1162,16,'EP','EP201601162','20161006','3124619','A1','20170427',NULL,'B1','20201207',NULL),
(1163,16,'DE','DE201601163','20161105','102017142310','A1','20170419',NULL,'B4','20201001',NULL),
(1171,17,'FR','FR201601171','20160225','3011257','A1','20170830',NULL,'B1','20200913',NULL),
(1172,17,'US','US201701172','20170224','20170163352','A1','20170906','9160564','B2','20200802','20210304'),
(1173,17,'JP','JP201701173','20170326','2017140168','A','20170915','6083283','B2','20210305',NULL),
(1174,17,'CN','CN201701174','20170326','105007307','A','20170908',NULL,NULL,NULL,'20181029'),
(1181,18,'US','US201601181','20160626','20180171271','A1','20180105','9161797','B2','20200722',NULL),
(1182,18,'WO','WO201701182','20170626','2017052791','A1','20171227',NULL,NULL,NULL,NULL),
(1183,18,'DE','DE201701183','20170726','102018146541','A1','20180106',NULL,NULL,NULL,NULL),
(1184,18,'JP','JP201701184','20170726','2018145189','A','20180111','6084064','B2','20211220',NULL),
(1191,19,'DE','DE201601191','20161111','102018150772','A1','20180518',NULL,'B4','20211202',NULL),
(1192,19,'WO','WO201701192','20171111','2018058904','A1','20180518',NULL,NULL,NULL,'20200828'),
(1193,19,'CN','CN201701193','20171211','105014614','A','20180516',NULL,'B','20200826',NULL),
(1201,20,'DE','DE201701201','20170416','102018155003','A1','20181022',NULL,'B4','20220504','20240226'),
(1202,20,'EP','EP201801202','20180416','3128136','A1','20181102',NULL,'B1','20220917',NULL),
(1211,21,'JP','JP201701211','20170820','2019150210','A','20190307','6085981','B2','20211120',NULL),
(1212,21,'WO','WO201801212','20180820','2019065017','A1','20190226',NULL,NULL,NULL,NULL),
(1213,21,'CN','CN201801213','20180919','105021921','A','20190227',NULL,NULL,NULL,NULL),
(1221,22,'EP','EP201701221','20171213','3131653','A1','20190628',NULL,'B1','20220927',NULL),
(1222,22,'WO','WO201801222','20181213','2019071130','A1','20190616',NULL,NULL,NULL,NULL),
(1223,22,'CN','CN201901223','20190112','105029228','A','20190623',NULL,NULL,NULL,NULL),
(1231,23,'GB','GB201801231','20180420','2511244','A','20191027',NULL,NULL,NULL,'20210924'),
(1232,23,'WO','WO201901232','20190420','2019077243','A1','20191025',NULL,NULL,NULL,NULL),
(1233,23,'JP','JP201901233','20190520','2019155231','A','20191027','6087543','B2','20220525',NULL),
(1241,24,'US','US201801241','20180914','20200179190','A1','20200317',NULL,NULL,NULL,'20220423'),
(1242,24,'DE','DE201901242','20191014','102020159234','U1','20200329',NULL,NULL,NULL,NULL),
(1243,24,'EP','EP201901243','20190914','3135170','A1','20200315',NULL,'B1','20230108',NULL),
(1251,25,'FR','FR201901251','20190130','3011676','A1','20200808',NULL,'B1','20240226',NULL),
(1252,25,'CN','CN202001252','20200229','105036535','A','20200813',NULL,NULL,NULL,NULL),
(1253,25,'US','US202001253','20200130','20200187109','A1','20200808','9171661','B2','20230623',NULL),
(1261,26,'DE','DE201901261','20190614','102020163465','A1','20201218',NULL,'B4','20220715',NULL),
(1262,26,'JP','JP202001262','20200713','2020160252','A','20201213',NULL,NULL,NULL,NULL),
(1271,27,'DE','DE201901271','20191025','102021167696','A1','20210425',NULL,'B4','20240326',NULL),
(1272,27,'US','US202001272','20201024','20210195028','A1','20210503','9174264','B2','20221029',NULL),
(1273,27,'CN','CN202001273','20201123','105043842','A','20210502',NULL,NULL,NULL,NULL),
(1281,28,'FR','FR202001281','20200211','3012095','A1','20210818',NULL,'B1','20240526',NULL),
(1282,28,'DE','DE202101282','20210312','102021171927','A1','20210820',NULL,'B4','20230120',NULL),
(1283,28,'US','US202101283','20210210','20210202947','A1','20210813',NULL,NULL,NULL,NULL),
(1284,28,'CN','CN202101284','20210312','105051149','A','20210818',NULL,'B','20230908',NULL),
(1291,29,'DE','DE202001291','20200611','102021176158','A1','20211220',NULL,NULL,NULL,NULL),
(1292,29,'WO','WO202101292','20210611','2021083356','A1','20211221',NULL,NULL,NULL,'20240420'),
(1293,29,'EP','EP202101293','20210611','3138687','A1','20211215',NULL,'B1','20240418',NULL),
(1294,29,'US','US202101294','20210611','20210210866','A1','20211215',NULL,NULL,NULL,NULL),
(1301,30,'DE','DE202001301','20201030','102022180389','A1','20220513',NULL,NULL,NULL,NULL),
(1302,30,'WO','WO202101302','20211030','2022089469','A1','20220510',NULL,NULL,NULL,NULL),
(1303,30,'JP','JP202101303','20211129','2022165273','A','20220510','6092513','B2','20240329',NULL),
(1304,30,'US','US202101304','20211030','20220218785','A1','20220501',NULL,NULL,NULL,NULL);
INSERT INTO cit VALUES
(10311,10111,'Y',4),
(10311,10211,'Y',4),
(10321,10211,'Y',1),
(10321,10111,'Y',1),
(10341,10111,'X',2),
(10341,10211,'X',4),
(10421,10111,'X',1),
(10421,10311,'Y',1),
(10431,10311,'Y',1),
(10431,10211,'A',1),
(10511,10111,'Y',4),
(10511,10311,'A',4),
(10521,10211,'Y',2),
(10521,10311,'Y',2),
(10621,10111,'A',1),
(10621,10211,'A',1),
(10711,10111,'A',1),
(10711,10411,'A',1),
(10721,10411,'A',1),
(10721,10611,'Y',1),
(10731,10311,'A',4),
(10731,10111,'A',2),
(10741,10611,'X',4),
(10741,10411,'A',4),
(10811,10411,'A',4),
(10811,10311,'Y',4),
(10821,10211,'A',1),
(10821,10511,'Y',1),
(11011,10611,'X',1),
(11011,10711,'X',1),
(11021,10611,'Y',4),
(11021,10311,'X',2),
(11111,10411,'A',4),
(11111,11011,'Y',2),
(11131,10111,'X',4),
(11131,11011,'X',4),
(11211,11011,'A',4),
(11211,11111,'Y',4),
(11221,10811,'A',2),
(11221,11011,'Y',4),
(11311,10111,'Y',1),
(11311,10911,'X',1),
(11321,10911,'Y',1),
(11321,10311,'Y',1),
(11331,10711,'X',4),
(11331,10811,'A',2),
(11421,10211,'Y',4),
(11421,10411,'X',4),
(11521,11011,'Y',1),
(11521,11411,'X',1),
(11621,10811,'Y',1),
(11621,10111,'X',1),
(11631,10111,'A',4),
(11631,10311,'X',4),
(11721,11611,'X',4),
(11721,11511,'X',2),
(11811,11211,'X',4),
(11811,10311,'A',4),
(11821,10811,'Y',1),
(11821,10211,'Y',1),
(11831,11211,'Y',4),
(11831,10211,'X',4),
(11911,11411,'A',4),
(11911,11011,'X',4),
(11921,11011,'X',1),
(11921,11111,'Y',1),
(12011,10711,'X',4),
(12011,10611,'Y',4),
(12021,11011,'A',1),
(12021,11611,'X',1),
(12121,11011,'X',1),
(12121,12011,'Y',1),
(12211,10211,'A',1),
(12211,11411,'A',1),
(12221,11911,'A',1),
(12221,11611,'Y',1),
(12321,11911,'Y',1),
(12321,10511,'X',1),
(12411,12011,'Y',2),
(12411,11611,'X',4),
(12421,10311,'Y',4),
(12421,11811,'A',4),
(12431,11711,'Y',1),
(12431,11211,'Y',1),
(12531,12411,'Y',2),
(12531,10711,'X',2),
(12611,10311,'X',4),
(12611,11111,'A',4),
(12711,11211,'A',4),
(12711,10411,'Y',4),
(12721,10811,'X',2),
(12721,11711,'Y',4),
(12821,10211,'X',4),
(12821,10511,'X',4),
(12831,11111,'A',4),
(12831,10111,'Y',2),
(12911,11911,'A',4),
(12911,12711,'Y',4),
(12921,11411,'A',1),
(12921,12411,'A',1),
(12931,11011,'A',1),
(12931,12411,'Y',1),
(12941,11211,'X',2),
(12941,11911,'Y',2),
(13011,12711,'Y',4),
(13011,11411,'X',4),
(13021,12711,'A',1),
(13021,11611,'Y',1),
(13041,11311,'Y',2),
(13041,10911,'Y',4);
INSERT INTO mem SELECT id, famid, cc, appno, filed, max(pubdat, coalesce(granted, ''), coalesce(lapsed, '')) FROM m0;
INSERT INTO doc SELECT id * 10 + 1, id, pubno, kd, pubdat, 'en' FROM m0;
INSERT INTO doc SELECT id * 10 + 2, id, coalesce(grantno, pubno), grantkd, granted, 'en' FROM m0 WHERE granted IS NOT NULL;
INSERT INTO ls SELECT id, pubdat, 'A', CASE kd WHEN 'U1' THEN 7 ELSE 1 END, CASE kd WHEN 'U1' THEN 'Registration of the utility model' ELSE 'Publication of the application' END FROM m0;
INSERT INTO ls SELECT id, granted, 'B', 3, 'Grant of the patent' FROM m0 WHERE granted IS NOT NULL;
INSERT INTO ls SELECT id, lapsed, 'LAPS', 5, CASE WHEN granted IS NULL THEN 'Application withdrawn' ELSE 'Lapse for non-payment of fees' END FROM m0 WHERE lapsed IS NOT NULL;
INSERT INTO prio SELECT famid, cc, appno, filed FROM m0 WHERE id % 10 = 1;
DROP TABLE m0;

INSERT INTO tree VALUES (1, 'Fabrikam network', 'iVBORw0KGgoAAAANSUhEUgAAAAgAAAAICAIAAABLbSncAAAAEElEQVR42mNgiFqAHQ0tCQBEMD6BQU2x6gAAAABJRU5ErkJggg=='),
 (2, 'Kestrel network', NULL);
INSERT INTO usr VALUES (42, 'asmith', 'secret42', 'Alice', 'Smith', 'alice.smith@fabrikam.example', 'Fabrikam', 1, 0, 16, 500),
 (43, 'bjones', 'secret43', 'Ben', 'Jones', 'ben.jones@fabrikam.example', 'Fabrikam', 1, 0, 4, 100),
 (44, 'ckaya', 'secret44', 'Cem', 'Kaya', 'cem.kaya@fabrikam.example', 'Fabrikam', 1, 0, 32, 1000),
 (45, 'dadmin', 'secret45', 'Dana', 'Admin', 'dana.admin@fabrikam.example', 'Fabrikam', 1, 1, 32, 1000),
 (50, 'enovak', 'secret50', 'Eli', 'Novak', 'eli.novak@kestrel.example', 'Kestrel', 2, 0, 16, 300);
INSERT INTO grp VALUES (1, 1, 'Engineering'), (2, 1, 'Patent department'), (3, 2, 'Research');
INSERT INTO grpusr VALUES (1, 42), (1, 43), (2, 44), (2, 45), (3, 50);

INSERT INTO sgt(id, parid, treeid, txt, dsc, fltid, owner, notrel, cruid, crtme, lmoduid, lmodtme) VALUES
 (100000001, 0, 1, 'Pumps', 'Pump technology', 0, 0, 0, 44, '20230105093000', 44, '20230105093000'),
 (100000002, 100000001, 1, 'Centrifugal pumps', '', 0, 0, 0, 44, '20230105093500', 42, '20230412140000'),
 (100000003, 100000001, 1, 'Positive displacement pumps', 'Gear, diaphragm, peristaltic and vane pumps', 1, 0, 0, 44, '20230105094000', 43, '20230602111500'),
 (100000004, 0, 1, 'Energy storage', '', 0, 0, 0, 44, '20230110080000', 44, '20230110080000'),
 (100000005, 100000004, 1, 'Batteries', 'Cells, housings, management', 0, 0, 0, 44, '20230110080500', 44, '20230301100000'),
 (100000006, 0, 1, 'Alice''s folder', '', 0, 42, 0, 42, '20230201120000', 42, '20230201120000'),
 (100000007, 0, 1, 'Not relevant', '', 0, 0, 1, 44, '20230105090000', 44, '20230105090000'),
 (100000010, 0, 2, 'Research topics', '', 3, 0, 0, 50, '20230301090000', 50, '20230301090000');
INSERT INTO sgtpms VALUES (100000001, NULL, 1, 7), (100000001, NULL, 2, 15), (100000004, 44, NULL, 15),
 (100000005, NULL, 1, 1), (100000007, NULL, 1, 7), (100000007, NULL, 2, 15), (100000010, NULL, 3, 15);
INSERT INTO famsgt SELECT s, m / 10 % 100, m, u, t FROM (SELECT 100000002 s, 1011 m, 42 u, '20230412140000' t UNION ALL
 SELECT 100000002, 1181, 42, '20230412140000' UNION ALL SELECT 100000003, 1081, 43, '20230602111500' UNION ALL
 SELECT 100000003, 1201, 43, '20230602111500' UNION ALL SELECT 100000003, 1261, 43, '20230602111500' UNION ALL
 SELECT 100000003, 1301, 43, '20230602111500' UNION ALL SELECT 100000005, 1031, 44, '20230301100000' UNION ALL
 SELECT 100000005, 1271, 44, '20230301100000' UNION ALL SELECT 100000006, 1131, 42, '20230201120000' UNION ALL
 SELECT 100000007, 1061, 44, '20230105090000' UNION ALL SELECT 100000010, 1051, 50, '20230301090000');
INSERT INTO sgtsel VALUES (100000003, 43, 1, 1);
INSERT INTO sgtntfy VALUES (100000002, 42, 1, 2);
INSERT INTO flt VALUES (1, 1, 'Granted only'), (2, 1, 'Europe'), (3, 2, 'All members');

INSERT INTO opt VALUES ('usrid=42', 'overallviewshowsetting', 2, '1525'),
 ('usrid=42', 'g_lnk_legstatinfo', 4, 'https://register.example/{LG}/{memid}'),
 ('usrid=42', 'downareamarksrchwords', 1, 'true');
INSERT INTO memstat VALUES (42, 1011, 8), (42, 1061, 16);
INSERT INTO famcmt VALUES (1, 1, 'Close to our MC100 series.', '20230412142000', 44, '20230412142000', 44);
INSERT INTO addfld VALUES (1, 1, 'Internal reference'), (2, 1, 'Product line'), (3, 2, 'Project');
INSERT INTO addfldval VALUES (1, 10111, 'REF-0001', 42, '20230412141000'), (2, 10111, 'Aqua', 42, '20230412141000'),
 (2, 10811, 'Visco', 43, '20230602112000');
INSERT INTO evgrp VALUES (1, 1, -1, 'Technical assessment', 'Assessment by the engineering team', 44), (2, 1, 1, 'Pumps', '', 44);
INSERT INTO eveval VALUES (1, 1, 'Relevance', 'How close the family is to our products', 1, 44), (2, 1, 'Infringement risk', '', 0, 44);
INSERT INTO evtogrp VALUES (1, 1, 0), (1, 2, 1), (2, 1, 0);
INSERT INTO evval VALUES (1, 1, 0, 0, 'high', '', 1), (2, 1, 0, 1, 'medium', '', 0), (3, 1, 0, 2, 'low', '', 0),
 (4, 2, 0, 0, 'none', '', 0), (5, 2, 0, 1, 'possible', '', 1);
INSERT INTO assgrp VALUES (1, 42, 'Competitors', 1), (2, 43, 'Suppliers', 0);
INSERT INTO assgrprel VALUES (1, 2, 0), (1, 6, 0), (1, 0, 1), (2, 10, 0);
INSERT INTO doclink VALUES (1, 1, 10111, 42, 42, '20230412141500', '20230412141500', 'Product page', 'https://www.nordtal.example/pumps/mc100');

-- Classification terms for downloads (ipcTerm/ipchry: every code and its subclass, ids inside the client's IPC range
-- 100000..3000000), search history sessions of a user (istemp: the one the user works in) and their entries
CREATE TABLE ipcterm(id INTEGER PRIMARY KEY, code TEXT UNIQUE);
INSERT INTO ipcterm VALUES (1000000, '');
INSERT INTO ipcterm(code) SELECT code FROM cls UNION SELECT substr(code, 1, 4) FROM cls ORDER BY 1;
DELETE FROM ipcterm WHERE id = 1000000;
CREATE TABLE shsess(id INTEGER PRIMARY KEY, usrid INT, name TEXT DEFAULT '', istemp INT DEFAULT 0);
CREATE TABLE shentry(id INTEGER PRIMARY KEY, shid INT, svrtabid INT, cond TEXT);
-- Document comments of a network, each with one of its statuses (DocComments; the result pages show the newest per document)
CREATE TABLE cmtstat(id INTEGER PRIMARY KEY, treeid INT, name TEXT, val INT, color TEXT);
CREATE TABLE doccmt(id INTEGER PRIMARY KEY, treeid INT, docid INT, statid INT, cmt TEXT, crusr INT, crtme TEXT, lmodusr INT, lmod TEXT);
INSERT INTO cmtstat(treeid, name, val, color) SELECT id, 'Open', 1, '#808080' FROM tree UNION ALL SELECT id, 'Relevant', 2, '#FFA500' FROM tree UNION ALL SELECT id, 'Important', 3, '#D00000' FROM tree;
