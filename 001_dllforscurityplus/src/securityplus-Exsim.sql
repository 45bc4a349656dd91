-- The tables of securityplus-Exsim.mdb that this library reads, for the SQLite stand-in in stubs/.
-- Columns stand in the order that modcon and frmrevcorans read them by index (Item(n), from 0);
-- the colN columns are not read here.
CREATE TABLE waptypeques (
  qid INTEGER PRIMARY KEY,
  typedevice TEXT NOT NULL DEFAULT '',
  col2 TEXT NOT NULL DEFAULT '',
  typeques TEXT NOT NULL DEFAULT '',    -- accwireless or accmacfilter
  deviceopt TEXT NOT NULL DEFAULT '',   -- ssidname, ssidbr, secmode, swb or macadd
  coransimage TEXT NOT NULL DEFAULT '', -- the correct answer's picture, in the folder gstrpath1
  userans TEXT NOT NULL DEFAULT ''
);
CREATE TABLE accpoint_wireless (
  qid INTEGER NOT NULL,
  col1 TEXT NOT NULL DEFAULT '',
  ssidname TEXT NOT NULL DEFAULT '',    -- the operation mode, for swb
  col3 TEXT NOT NULL DEFAULT '',
  ssidbroadcast TEXT NOT NULL DEFAULT '',
  sectype TEXT NOT NULL DEFAULT '',
  col6 TEXT NOT NULL DEFAULT '',
  col7 TEXT NOT NULL DEFAULT '',
  secretkey TEXT NOT NULL DEFAULT '',
  userstatus BOOLEAN NOT NULL DEFAULT FALSE,
  AnsCor BOOLEAN NOT NULL DEFAULT FALSE
);
CREATE TABLE accpoint_macfilter (
  qid INTEGER NOT NULL,
  clientmacaddr TEXT NOT NULL DEFAULT '',
  col2 TEXT NOT NULL DEFAULT '',
  access BOOLEAN NOT NULL DEFAULT FALSE,
  userstatus BOOLEAN NOT NULL DEFAULT FALSE,
  AnsCor BOOLEAN NOT NULL DEFAULT FALSE
);
