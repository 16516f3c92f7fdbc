-- STAND-IN FOR A DB2 SERVER, for running and testing the program here.
-- The sample schema of the stand-in databases (PostgreSQL standing in for
-- DB2; see catalog.sql). Run by db2-standin.sh as the stand-in user, in the
-- first database with -v variant=1 and in the second with -v variant=2.
-- It drops and recreates schema DB2ADMIN.
--
-- Names are created unquoted (stored lower case); the SYSCAT views show
-- them upper case, and the program's unquoted SQL (SELECT * FROM
-- DB2ADMIN.EMPLOYEE) finds them.
--
-- Both databases hold the same objects, except:
--   variant 2: EMPLOYEE differs (SALARY is DECIMAL(11,2), an extra column
--              PHONENO, no index XEMP_LASTNAME), and VEMPDEPT shows PHONENO
--                                                  -> something for schema compare
--   variant 2: PROJECT is empty                    -> a target for data transfer
--
-- Objects: tables DEPARTMENT, EMPLOYEE, PROJECT, EMP_AUDIT (identity column);
-- primary keys; foreign keys EMPLOYEE -> DEPARTMENT, PROJECT -> DEPARTMENT,
-- PROJECT -> EMPLOYEE; unique key on EMPLOYEE.EMAIL; check constraint on
-- EMPLOYEE.SALARY; index XEMP_LASTNAME; view VEMPDEPT; trigger
-- TRG_EMP_SALARY (with its trigger function); sequence SEQ_PROJECT; function
-- YEARLY_PAY(P_EMPNO); procedure RAISE_SALARY(P_EMPNO, P_PCT).

\set ON_ERROR_STOP on
SET client_min_messages = warning;
\if :{?variant}
\else
\set variant 1
\endif
SELECT (:'variant' = '2') AS is_variant2 \gset

DROP SCHEMA IF EXISTS db2admin CASCADE;
CREATE SCHEMA db2admin;
COMMENT ON SCHEMA db2admin IS 'Sample schema of the DB2 stand-in';
SET search_path = db2admin, public, sysfun;

CREATE TABLE db2admin.department (
    deptno    CHARACTER(3)  NOT NULL,
    deptname  VARCHAR(36)   NOT NULL,
    location  VARCHAR(16),
    CONSTRAINT pk_department PRIMARY KEY (deptno)
);
COMMENT ON TABLE db2admin.department IS 'Departments';

\if :is_variant2
CREATE TABLE db2admin.employee (
    empno     CHARACTER(6)  NOT NULL,
    firstnme  VARCHAR(12)   NOT NULL,
    lastname  VARCHAR(15)   NOT NULL,
    workdept  CHARACTER(3),
    phoneno   CHARACTER(4),
    hiredate  DATE,
    salary    DECIMAL(11,2) NOT NULL DEFAULT 0,
    bonus     DECIMAL(9,2)  DEFAULT 0,
    email     VARCHAR(40),
    CONSTRAINT pk_employee PRIMARY KEY (empno),
    CONSTRAINT uk_employee_email UNIQUE (email),
    CONSTRAINT ck_employee_salary CHECK (salary >= 0),
    CONSTRAINT fk_employee_dept FOREIGN KEY (workdept)
        REFERENCES db2admin.department (deptno) ON DELETE SET NULL
);
\else
CREATE TABLE db2admin.employee (
    empno     CHARACTER(6)  NOT NULL,
    firstnme  VARCHAR(12)   NOT NULL,
    lastname  VARCHAR(15)   NOT NULL,
    workdept  CHARACTER(3),
    hiredate  DATE,
    salary    DECIMAL(9,2)  NOT NULL DEFAULT 0,
    bonus     DECIMAL(9,2)  DEFAULT 0,
    email     VARCHAR(40),
    CONSTRAINT pk_employee PRIMARY KEY (empno),
    CONSTRAINT uk_employee_email UNIQUE (email),
    CONSTRAINT ck_employee_salary CHECK (salary >= 0),
    CONSTRAINT fk_employee_dept FOREIGN KEY (workdept)
        REFERENCES db2admin.department (deptno) ON DELETE SET NULL
);
CREATE INDEX xemp_lastname ON db2admin.employee (lastname, firstnme DESC);
\endif
COMMENT ON TABLE db2admin.employee IS 'Employees';
COMMENT ON COLUMN db2admin.employee.workdept IS 'Department of the employee';

CREATE TABLE db2admin.project (
    projno    CHARACTER(6)  NOT NULL,
    projname  VARCHAR(24)   NOT NULL,
    deptno    CHARACTER(3)  NOT NULL,
    respemp   CHARACTER(6),
    prstaff   DECIMAL(5,2),
    prstdate  DATE,
    prendate  DATE,
    CONSTRAINT pk_project PRIMARY KEY (projno),
    CONSTRAINT fk_project_dept FOREIGN KEY (deptno)
        REFERENCES db2admin.department (deptno) ON DELETE RESTRICT,
    CONSTRAINT fk_project_emp FOREIGN KEY (respemp)
        REFERENCES db2admin.employee (empno) ON DELETE CASCADE
);

CREATE TABLE db2admin.emp_audit (
    auditid    INTEGER GENERATED ALWAYS AS IDENTITY (START WITH 1 INCREMENT BY 1),
    empno      CHARACTER(6)  NOT NULL,
    old_salary DECIMAL(11,2),
    new_salary DECIMAL(11,2),
    changed_at TIMESTAMP     NOT NULL DEFAULT CURRENT_TIMESTAMP,
    changed_by VARCHAR(128)  NOT NULL DEFAULT CURRENT_USER,
    CONSTRAINT pk_emp_audit PRIMARY KEY (auditid)
);

CREATE SEQUENCE db2admin.seq_project AS INTEGER START WITH 100 INCREMENT BY 10
    MINVALUE 100 MAXVALUE 999990 NO CYCLE CACHE 20;

\if :is_variant2
CREATE VIEW db2admin.vempdept AS
SELECT e.empno, e.firstnme, e.lastname, e.phoneno, e.salary, d.deptno, d.deptname
  FROM db2admin.employee e
  LEFT JOIN db2admin.department d ON d.deptno = e.workdept;
\else
CREATE VIEW db2admin.vempdept AS
SELECT e.empno, e.firstnme, e.lastname, e.salary, d.deptno, d.deptname
  FROM db2admin.employee e
  LEFT JOIN db2admin.department d ON d.deptno = e.workdept;
\endif

-- the trigger body lives in a trigger function in PostgreSQL
CREATE FUNCTION db2admin.trg_emp_salary_fn() RETURNS trigger
LANGUAGE plpgsql AS $$
BEGIN
    IF NEW.salary IS DISTINCT FROM OLD.salary THEN
        INSERT INTO db2admin.emp_audit (empno, old_salary, new_salary)
        VALUES (NEW.empno, OLD.salary, NEW.salary);
    END IF;
    RETURN NEW;
END $$;

CREATE TRIGGER trg_emp_salary
    AFTER UPDATE OF salary ON db2admin.employee
    FOR EACH ROW EXECUTE FUNCTION db2admin.trg_emp_salary_fn();

CREATE FUNCTION db2admin.yearly_pay(p_empno CHARACTER(6)) RETURNS DECIMAL(11,2)
LANGUAGE sql STABLE AS $$
    SELECT (salary * 12 + coalesce(bonus, 0))::DECIMAL(11,2)
      FROM db2admin.employee WHERE empno = p_empno
$$;

CREATE PROCEDURE db2admin.raise_salary(IN p_empno CHARACTER(6), IN p_pct DECIMAL(5,2))
LANGUAGE plpgsql AS $$
BEGIN
    UPDATE db2admin.employee SET salary = salary * (1 + p_pct / 100) WHERE empno = p_empno;
END $$;

-- a few grants to the role DB2USERS (made by db2-standin.sh), so the GRANT
-- part of the DDL shows something
DO $$ BEGIN
    IF EXISTS (SELECT 1 FROM pg_roles WHERE rolname = 'db2users') THEN
        GRANT USAGE ON SCHEMA db2admin TO db2users;
        GRANT SELECT ON db2admin.vempdept, db2admin.department TO db2users;
        GRANT SELECT, UPDATE ON db2admin.employee TO db2users;
        GRANT USAGE ON SEQUENCE db2admin.seq_project TO db2users;
    END IF;
END $$;

INSERT INTO db2admin.department (deptno, deptname, location) VALUES
    ('A00', 'SPIFFY COMPUTER SERVICE DIV.', 'NEW YORK'),
    ('B01', 'PLANNING',                     'ATLANTA'),
    ('C01', 'INFORMATION CENTER',           'CHICAGO'),
    ('D01', 'DEVELOPMENT CENTER',           NULL),
    ('E01', 'SUPPORT SERVICES',             'DALLAS');

\if :is_variant2
INSERT INTO db2admin.employee (empno, firstnme, lastname, workdept, phoneno, hiredate, salary, bonus, email) VALUES
    ('000010', 'CHRISTINE', 'HAAS',      'A00', '3978', '1995-01-01', 152750.00, 1000.00, 'christine.haas@example.com'),
    ('000020', 'MICHAEL',   'THOMPSON',  'B01', '3476', '2003-10-10',  94250.00,  800.00, 'michael.thompson@example.com'),
    ('000030', 'SALLY',     'KWAN',      'C01', '4738', '2005-04-05',  98250.00,  800.00, 'sally.kwan@example.com'),
    ('000050', 'JOHN',      'GEYER',     'E01', '6789', '1979-08-17',  80175.00,  800.00, 'john.geyer@example.com'),
    ('000060', 'IRVING',    'STERN',     'D01', '6423', '2003-09-14',  72250.00,  500.00, NULL),
    ('000070', 'EVA',       'PULASKI',   'D01', '7831', '2005-09-30',  96170.00,  700.00, 'eva.pulaski@example.com');
\else
INSERT INTO db2admin.employee (empno, firstnme, lastname, workdept, hiredate, salary, bonus, email) VALUES
    ('000010', 'CHRISTINE', 'HAAS',      'A00', '1995-01-01', 152750.00, 1000.00, 'christine.haas@example.com'),
    ('000020', 'MICHAEL',   'THOMPSON',  'B01', '2003-10-10',  94250.00,  800.00, 'michael.thompson@example.com'),
    ('000030', 'SALLY',     'KWAN',      'C01', '2005-04-05',  98250.00,  800.00, 'sally.kwan@example.com'),
    ('000050', 'JOHN',      'GEYER',     'E01', '1979-08-17',  80175.00,  800.00, 'john.geyer@example.com'),
    ('000060', 'IRVING',    'STERN',     'D01', '2003-09-14',  72250.00,  500.00, NULL),
    ('000070', 'EVA',       'PULASKI',   'D01', '2005-09-30',  96170.00,  700.00, 'eva.pulaski@example.com');

INSERT INTO db2admin.project (projno, projname, deptno, respemp, prstaff, prstdate, prendate) VALUES
    ('AD3100', 'ADMIN SERVICES',     'D01', '000010', 6.50, '2002-01-01', '2003-02-01'),
    ('IF1000', 'QUERY SERVICES',     'C01', '000030', 2.00, '2002-01-01', '2003-02-01'),
    ('MA2100', 'WELD LINE AUTOMATION','D01', '000010', 12.00, '2002-01-01', '2003-02-01'),
    ('OP1000', 'OPERATION SUPPORT',  'E01', '000050', 6.00, '2002-01-01', '2003-02-01'),
    ('PL2100', 'WELD LINE PLANNING', 'B01', '000020', 1.00, '2002-01-01', '2002-09-15');

-- one salary change, so EMP_AUDIT has a row written by the trigger
CALL db2admin.raise_salary('000060', 10);
\endif

ANALYZE db2admin.department;
ANALYZE db2admin.employee;
ANALYZE db2admin.project;
ANALYZE db2admin.emp_audit;
