-- Tables of the back-end server stand-in (stubs/Lanletra.vb): the program's tables with the columns
-- its SQL reads, the map layers and the county locks. Text compares without case, as on the server.

CREATE TABLE [Users] ([account] TEXT COLLATE NOCASE PRIMARY KEY, [name] TEXT COLLATE NOCASE, [ingroup] TEXT COLLATE NOCASE NOT NULL);
CREATE TABLE [Group_Programs] ([id] INTEGER PRIMARY KEY, [ingroup] TEXT COLLATE NOCASE, [program] TEXT COLLATE NOCASE);
CREATE TABLE [Members] ([member_id] INTEGER PRIMARY KEY, [code] TEXT COLLATE NOCASE, [name] TEXT COLLATE NOCASE);
-- member_id -1 gives the account every member.
CREATE TABLE [User_Members] ([account] TEXT COLLATE NOCASE, [member_id] INTEGER, [read_only] BIT);
CREATE TABLE [States] ([st] TEXT COLLATE NOCASE PRIMARY KEY, [state] TEXT COLLATE NOCASE);
CREATE TABLE [Counties] ([st] TEXT COLLATE NOCASE, [co] TEXT COLLATE NOCASE, [county] TEXT COLLATE NOCASE, PRIMARY KEY ([st], [co]));

-- Grid selections: a Polygons row is a grid cell (name: its cell number); gridlet 255 is the whole cell.
CREATE TABLE [Polygons] ([polygon] INTEGER PRIMARY KEY, [name] TEXT COLLATE NOCASE, [st] TEXT COLLATE NOCASE, [co] TEXT COLLATE NOCASE);
CREATE TABLE [Polygon_Members] ([polygon] INTEGER, [member_id] INTEGER, [gridlet] INTEGER NOT NULL DEFAULT 255, [birth] DATETIME, [death] DATETIME);
CREATE TABLE [Member_Polygon_Remarks] ([polygon] INTEGER, [member_id] INTEGER, [remark] TEXT COLLATE NOCASE);

-- Member polygons; Shape_Vertices holds nine lat/long pairs a row, sequence_count rows a polygon.
CREATE TABLE [Shapes] ([polygon_id] INTEGER PRIMARY KEY, [lat_min] FLOAT, [long_min] FLOAT, [lat_max] FLOAT, [long_max] FLOAT,
  [sequence_count] INTEGER, [member_id] INTEGER, [st] TEXT COLLATE NOCASE, [co] TEXT COLLATE NOCASE,
  [name] TEXT COLLATE NOCASE NOT NULL, [remark] TEXT COLLATE NOCASE NOT NULL, [birth] DATETIME, [death] DATETIME);
CREATE TABLE [Shape_Vertices] ([polygon_id] INTEGER, [sequence] INTEGER,
  [lat1] FLOAT, [long1] FLOAT, [lat2] FLOAT, [long2] FLOAT, [lat3] FLOAT, [long3] FLOAT,
  [lat4] FLOAT, [long4] FLOAT, [lat5] FLOAT, [long5] FLOAT, [lat6] FLOAT, [long6] FLOAT,
  [lat7] FLOAT, [long7] FLOAT, [lat8] FLOAT, [long8] FLOAT, [lat9] FLOAT, [long9] FLOAT);

-- Map layers: one row a feature of a layer of a county (county 'all' for state-wide layers).
-- The attribute columns are the fields the map commands ask for (the County layer's County field
-- is the county column); line is 1 for line features. shape: parts joined by '|', a part is
-- "lon lat" vertices joined by ','.
CREATE TABLE [Layer_Shapes] ([id] INTEGER PRIMARY KEY, [layer] TEXT COLLATE NOCASE, [state] TEXT COLLATE NOCASE,
  [county] TEXT COLLATE NOCASE, [line] INTEGER NOT NULL DEFAULT 0, [name] TEXT COLLATE NOCASE,
  [fullname] TEXT COLLATE NOCASE, [fraddl] INTEGER, [toaddl] INTEGER, [fraddr] INTEGER, [toaddr] INTEGER,
  [cfcc2] TEXT COLLATE NOCASE, [isalt] TEXT COLLATE NOCASE, [strnum] TEXT COLLATE NOCASE, [fename] TEXT COLLATE NOCASE,
  [number] TEXT COLLATE NOCASE, [quad] TEXT COLLATE NOCASE, [shape] TEXT NOT NULL);

-- County locks: owner is the login holding the key, stamp the UTC ticks of its last refresh.
CREATE TABLE [Locks] ([lock_key] TEXT COLLATE NOCASE PRIMARY KEY, [owner] TEXT COLLATE NOCASE, [stamp] INTEGER);
