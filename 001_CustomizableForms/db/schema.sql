-- The tables and procedures DbHelper calls, for PostgreSQL: each procedure is a function,
-- its result columns quoted so that their case stays. Loadable again over an existing database.
CREATE TABLE IF NOT EXISTS ControllerMaster (
    ControllerID uuid PRIMARY KEY,
    TypeName text NOT NULL,
    AssemblyPath text NOT NULL
);
CREATE TABLE IF NOT EXISTS FormMaster (
    FormID uuid NOT NULL,
    TypeName text NOT NULL,
    AssemblyPath text,
    PRIMARY KEY (FormID, TypeName)
);
CREATE TABLE IF NOT EXISTS FormControllerMapping (
    FormID uuid NOT NULL,
    ControllerID uuid NOT NULL REFERENCES ControllerMaster ON DELETE CASCADE,
    PRIMARY KEY (FormID, ControllerID)
);
CREATE TABLE IF NOT EXISTS FormControlMapping (
    FormControlMappingID uuid PRIMARY KEY DEFAULT gen_random_uuid(),
    FormID uuid NOT NULL,
    ControlName text NOT NULL,
    TypeName text NOT NULL,
    UNIQUE (FormID, ControlName, TypeName)
);
CREATE TABLE IF NOT EXISTS ControllerSubroutineMapping (
    ConSubMapID uuid PRIMARY KEY DEFAULT gen_random_uuid(),
    ControllerID uuid NOT NULL REFERENCES ControllerMaster ON DELETE CASCADE,
    DelegateName text NOT NULL,
    UNIQUE (ControllerID, DelegateName)
);
CREATE TABLE IF NOT EXISTS EventMapping (
    EventMappingID uuid PRIMARY KEY DEFAULT gen_random_uuid(),
    FormControlMappingID uuid NOT NULL REFERENCES FormControlMapping ON DELETE CASCADE,
    ConSubMapID uuid NOT NULL REFERENCES ControllerSubroutineMapping ON DELETE CASCADE,
    EventName text NOT NULL,
    UNIQUE (FormControlMappingID, ConSubMapID, EventName)
);

CREATE OR REPLACE FUNCTION proc_RegisterForm(uuid, text, text) RETURNS void LANGUAGE sql AS $$
    INSERT INTO FormMaster VALUES ($1, $2, $3)
    ON CONFLICT (FormID, TypeName) DO UPDATE SET AssemblyPath = EXCLUDED.AssemblyPath;
$$;

CREATE OR REPLACE FUNCTION proc_GetController(uuid)
RETURNS TABLE ("ControllerID" uuid, "TypeName" text, "AssemblyPath" text) LANGUAGE sql AS $$
    SELECT c.ControllerID, c.TypeName, c.AssemblyPath
    FROM ControllerMaster c JOIN FormControllerMapping m ON m.ControllerID = c.ControllerID
    WHERE m.FormID = $1 ORDER BY c.TypeName;
$$;

CREATE OR REPLACE FUNCTION proc_GetControllers(uuid, text)
RETURNS TABLE ("ControllerID" uuid, "TypeName" text, "AssemblyPath" text) LANGUAGE sql AS $$
    SELECT c.* FROM proc_GetController($1) c
    WHERE EXISTS (SELECT 1 FROM FormMaster f WHERE f.FormID = $1 AND f.TypeName = $2);
$$;

CREATE OR REPLACE FUNCTION proc_InsertFormControllerMapping(uuid, uuid) RETURNS void LANGUAGE sql AS $$
    INSERT INTO FormControllerMapping VALUES ($1, $2) ON CONFLICT DO NOTHING;
$$;

CREATE OR REPLACE FUNCTION proc_DeleteController(uuid) RETURNS void LANGUAGE sql AS $$
    DELETE FROM ControllerMaster WHERE ControllerID = $1;
$$;

CREATE OR REPLACE FUNCTION proc_RegisterFormAndControls(uuid, text, text)
RETURNS TABLE ("FormControlMappingID" uuid) LANGUAGE sql AS $$
    INSERT INTO FormControlMapping (FormID, ControlName, TypeName) VALUES ($1, $2, $3) ON CONFLICT DO NOTHING;
    SELECT FormControlMappingID FROM FormControlMapping WHERE FormID = $1 AND ControlName = $2 AND TypeName = $3;
$$;

CREATE OR REPLACE FUNCTION proc_RegisterControllerAndDelegates(uuid, text)
RETURNS TABLE ("ConSubMapID" uuid) LANGUAGE sql AS $$
    INSERT INTO ControllerSubroutineMapping (ControllerID, DelegateName) VALUES ($1, $2) ON CONFLICT DO NOTHING;
    SELECT ConSubMapID FROM ControllerSubroutineMapping WHERE ControllerID = $1 AND DelegateName = $2;
$$;

CREATE OR REPLACE FUNCTION proc_EventMApping(uuid, uuid, text) RETURNS void LANGUAGE sql AS $$
    INSERT INTO EventMapping (FormControlMappingID, ConSubMapID, EventName) VALUES ($1, $2, $3) ON CONFLICT DO NOTHING;
$$;

CREATE OR REPLACE FUNCTION proc_GetEventDetails(uuid, text)
RETURNS TABLE ("FormName" text, "ControlName" text, "EventName" text, "ControllerName" text,
               "SubroutineName" text, "EventMappingID" uuid, "ControllerID" uuid) LANGUAGE sql AS $$
    SELECT f.TypeName, f.ControlName, e.EventName, c.TypeName, s.DelegateName, e.EventMappingID, c.ControllerID
    FROM EventMapping e
    JOIN FormControlMapping f ON f.FormControlMappingID = e.FormControlMappingID
    JOIN ControllerSubroutineMapping s ON s.ConSubMapID = e.ConSubMapID
    JOIN ControllerMaster c ON c.ControllerID = s.ControllerID
    WHERE f.FormID = $1 AND f.TypeName = $2 ORDER BY f.ControlName, e.EventName;
$$;

CREATE OR REPLACE FUNCTION proc_DeleteEventMappingDetails(uuid) RETURNS void LANGUAGE sql AS $$
    DELETE FROM EventMapping WHERE EventMappingID = $1;
$$;
