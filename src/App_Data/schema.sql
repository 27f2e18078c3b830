-- The tables the Monthly Stock Process page reads and writes (PostgreSQL).

CREATE TABLE Hospital (
    Mh_Code varchar(10) PRIMARY KEY,
    Mhc_Desc varchar(100) NOT NULL
);

-- The installation's settings: one row.
CREATE TABLE HospitalSettings (
    CentralHospital char(1) NOT NULL DEFAULT 'N' CHECK (CentralHospital IN ('Y', 'N')),
    CentralStore boolean NOT NULL DEFAULT false
);
INSERT INTO HospitalSettings DEFAULT VALUES;

-- The hospitals each user works in.
CREATE TABLE UserGroups (
    User_Code varchar(20),
    Mh_Code varchar(10) REFERENCES Hospital,
    PRIMARY KEY (User_Code, Mh_Code)
);

CREATE TABLE UserRights (
    User_Code varchar(20),
    Ur_Module varchar(10),
    Ur_UniqueId varchar(50),
    Mh_Code varchar(10),
    Ur_Add boolean NOT NULL DEFAULT false,
    PRIMARY KEY (User_Code, Ur_Module, Ur_UniqueId, Mh_Code)
);

CREATE TABLE Store (
    St_Code varchar(20) PRIMARY KEY,
    Stc_Desc varchar(100) NOT NULL
);

-- A store's stock parameters in a hospital; Psd_LastMonth is the first day of the last month processed.
CREATE TABLE Pstparam (
    St_Code varchar(20) REFERENCES Store,
    Psc_Mhcode varchar(10) REFERENCES Hospital,
    Psd_OpenDate timestamp NOT NULL,
    Psd_LastMonth date,
    PRIMARY KEY (St_Code, Psc_Mhcode)
);

CREATE TABLE Outlet (
    Ou_Code varchar(20),
    Ouc_Desc varchar(100) NOT NULL,
    Ouc_Mhcode varchar(10) REFERENCES Hospital,
    Oud_OpenDate timestamp NOT NULL,
    PRIMARY KEY (Ou_Code, Ouc_Mhcode)
);

-- The last month processed of each outlet processed at least once.
CREATE TABLE OutletProcess (
    Prc_OuCode varchar(20),
    Prc_Mhcode varchar(10),
    Prd_LastMonth date NOT NULL,
    PRIMARY KEY (Prc_OuCode, Prc_Mhcode),
    FOREIGN KEY (Prc_OuCode, Prc_Mhcode) REFERENCES Outlet
);

-- Stock movements at a store or an outlet: Mv_Qty is signed (in > 0, out < 0);
-- ISSUE and RETURN movements wait for Mv_Marked (received / accepted).
CREATE TABLE StockMovement (
    Mv_Id serial PRIMARY KEY,
    Mv_Type varchar(6) NOT NULL CHECK (Mv_Type IN ('Store', 'Outlet')),
    Mv_Place varchar(20) NOT NULL,
    Mv_Mhcode varchar(10) NOT NULL,
    It_Code varchar(20) NOT NULL,
    Mv_Date timestamp NOT NULL,
    Mv_Qty numeric(14, 3) NOT NULL,
    Mv_Kind varchar(10) NOT NULL,
    Mv_Marked boolean NOT NULL DEFAULT false
);

-- Month-end stock of each item of a place.
CREATE TABLE MonthStock (
    Ms_Type varchar(6),
    Ms_Place varchar(20),
    Ms_Mhcode varchar(10),
    Ms_Month date,
    It_Code varchar(20),
    Ms_Opening numeric(14, 3) NOT NULL,
    Ms_In numeric(14, 3) NOT NULL,
    Ms_Out numeric(14, 3) NOT NULL,
    Ms_Closing numeric(14, 3) NOT NULL,
    PRIMARY KEY (Ms_Type, Ms_Place, Ms_Mhcode, Ms_Month, It_Code)
);
