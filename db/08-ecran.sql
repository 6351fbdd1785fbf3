-- Issue 8: the main window's panes and rights.
-- A node of the employees (query 2020, the three shipped ones) with the detail pane of the current
-- employee's contracts (query 2005) and a pivot of the employees per company and surname
-- (TabelPivot = function;pivot column;source column;splitter;colours;captions;fonts).
INSERT INTO _Noduri (Id, Idp, IndexNod, LevelNod, Denumire, icon, icoNodSelectat, codSQL, ispWhere, Acces, tipFolder, MethodName, secondPan, TabelPivot) VALUES
 (8000, 1, 8000, 1, 'Salariati si contracte', 'Folder', 'Folder', 2020, 'Salariat_Id <= 3', '', false, '',
  '2005;ContractM_IdSalariat = Salariat.Id',
  'Count;Salariat.IdSocietate;Salariat.Nume;250;-1|-1|-1|-1;Societate|Dumitru|Ionescu|Popa;Verdana/8/0|Verdana/8/0|Verdana/8/0|Verdana/8/0');
-- Rights on the employees' grid (query 2020): the admin role everything (printing follows the
-- update right), the operator role only viewing.
INSERT INTO UserRolKey (Id, IdRol, IdScop, UserView, UserAdd, UserUp, UserDel) VALUES
 (8000, 1, 2020, 1, 1, 1, 1),
 (8001, 2, 2020, 1, 0, 0, 0);
