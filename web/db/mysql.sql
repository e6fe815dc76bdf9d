-- The MySQL databases of the web application, for MariaDB: wh (whModel, Model1, LCLDal,
-- ShipmentDal; used where DBType is 1) and js_mes (mymesModel, DashboardDal, DropDownListDal,
-- Order). Tables hold the columns the entities and the SQL use. Runs again unchanged.
-- Loaded by web/db/servers.sh with the mysql client (DELIMITER below is the client's).

CREATE DATABASE IF NOT EXISTS wh CHARACTER SET utf8mb4;
CREATE DATABASE IF NOT EXISTS js_mes CHARACTER SET utf8mb4;

USE wh;
CREATE TABLE IF NOT EXISTS tstock (
  ID int AUTO_INCREMENT PRIMARY KEY, Name varchar(45), Area varchar(45), Type varchar(45),
  Person varchar(45), Phone varchar(45), Address varchar(200), Remark varchar(200));
CREATE TABLE IF NOT EXISTS tstoragelocation (
  id int AUTO_INCREMENT PRIMARY KEY, locationname varchar(45), stockid int NOT NULL,
  SLArea int, ChargerUserID varchar(45));
CREATE TABLE IF NOT EXISTS tlocationcondition (
  id bigint AUTO_INCREMENT PRIMARY KEY, storagelocationid int NOT NULL, powergrade varchar(20),
  color varchar(20), igrade varchar(20), celltype varchar(20), finalgrade varchar(20),
  cellqty varchar(20), frame varchar(20), jbox varchar(20), bartype varchar(20),
  modulespec varchar(20), status varchar(2), createuser varchar(45), createtime datetime);
CREATE TABLE IF NOT EXISTS tstockinlog (
  id bigint AUTO_INCREMENT PRIMARY KEY, palletno varchar(45), storagelocationid int,
  storagelocationconditionid bigint, createuser varchar(45), createtime datetime, status int,
  updateuser varchar(45), updatetime datetime, remark varchar(45), v1 varchar(45),
  KEY (palletno));
CREATE TABLE IF NOT EXISTS tcontainer (
  ContainerNo varchar(100) PRIMARY KEY, State varchar(20), count int, powergrade varchar(20),
  color varchar(20), igrade varchar(20), celltype varchar(20), finalgrade varchar(20),
  cellqty varchar(20), frame varchar(20), jbox varchar(20), bartype varchar(20),
  modulespec varchar(20), condiction varchar(200), CustomerNo varchar(45),
  MaterialCompany varchar(100), PlateNo varchar(45), Driver varchar(45), DriverPhone varchar(45),
  DriveType varchar(45), DriveNo varchar(45), shipmentuser varchar(45), shipmenttime datetime,
  createuser varchar(45), createtime datetime DEFAULT CURRENT_TIMESTAMP);
CREATE TABLE IF NOT EXISTS tcontainerpallet (
  id int AUTO_INCREMENT PRIMARY KEY, ContainerNo varchar(100), palletno varchar(45),
  subid int NOT NULL DEFAULT 0, status varchar(20), createuser varchar(45),
  createtime datetime DEFAULT CURRENT_TIMESTAMP, KEY (ContainerNo));
CREATE TABLE IF NOT EXISTS tapplicationlog (
  id bigint AUTO_INCREMENT PRIMARY KEY, palletno varchar(45), createuser varchar(45),
  updateuser varchar(45));
CREATE TABLE IF NOT EXISTS tusers (
  UserId int AUTO_INCREMENT PRIMARY KEY, Username varchar(100), DisplayName varchar(100),
  workshop varchar(45), Password varchar(200), PasswordSalt varchar(200), UserImage varchar(200),
  IsActive int, Createtime datetime);
CREATE TABLE IF NOT EXISTS troles (RoleId int AUTO_INCREMENT PRIMARY KEY, RoleName varchar(100));
CREATE TABLE IF NOT EXISTS tuserroles (
  UserId int NOT NULL, RoleId int NOT NULL, PRIMARY KEY (UserId, RoleId));
CREATE TABLE IF NOT EXISTS trolepermissions (
  RoleId int NOT NULL, PermissionId int NOT NULL, PRIMARY KEY (RoleId, PermissionId));
CREATE TABLE IF NOT EXISTS tpermission (
  PermissionId int AUTO_INCREMENT PRIMARY KEY, PermissionName varchar(100), Remark varchar(200));

-- prGetPalletOfContainer(container): each pallet of the container with its latest stock-in
-- record (LCLDal.QueryPalletStockInfoByConatiner; the shipment reads stockid, palletno and
-- storagelocationid), newest loading first.
DROP PROCEDURE IF EXISTS prGetPalletOfContainer;
DELIMITER //
CREATE PROCEDURE prGetPalletOfContainer(IN container varchar(100))
BEGIN
  SELECT a.id, a.ContainerNo, a.palletno, a.createuser, a.createtime, a.status, a.subid,
         b.id AS stockid, b.status AS stockstatus, b.storagelocationid, c.locationname, d.count AS Count
  FROM tcontainerpallet a
  LEFT JOIN tstockinlog b ON b.palletno = a.palletno
    AND b.id = (SELECT max(e.id) FROM tstockinlog e WHERE e.palletno = a.palletno)
  LEFT JOIN tstoragelocation c ON c.id = b.storagelocationid
  JOIN tcontainer d ON d.ContainerNo = a.ContainerNo
  WHERE a.ContainerNo = container
  ORDER BY a.createtime DESC;
END //
DELIMITER ;

USE js_mes;
CREATE TABLE IF NOT EXISTS df_worksite_list (
  id int AUTO_INCREMENT PRIMARY KEY, worksite_id varchar(45), worksite_name varchar(100),
  workshop varchar(45));
CREATE TABLE IF NOT EXISTS df_config_condition_linkage (
  id int AUTO_INCREMENT PRIMARY KEY, LINKDESCRIPTION varchar(45), PRIDISPLAYNAME varchar(100),
  PRISOURCENAME varchar(100), State varchar(2) DEFAULT 'Y');
CREATE TABLE IF NOT EXISTS rt_worksite_common (
  id int AUTO_INCREMENT PRIMARY KEY, module_id varchar(45), worksite varchar(45),
  workshop varchar(45), create_time datetime);
CREATE TABLE IF NOT EXISTS rt_mid_flash (
  id int AUTO_INCREMENT PRIMARY KEY, Module_ID varchar(45), TEST_DATETIME datetime);
CREATE TABLE IF NOT EXISTS rt_modulepelresults (
  id int AUTO_INCREMENT PRIMARY KEY, MODULEID varchar(45), ELTIME datetime);
CREATE TABLE IF NOT EXISTS lotbasis (
  Module_ID varchar(45) PRIMARY KEY, Workshop_ID varchar(45), sale_order varchar(45),
  status varchar(10));
CREATE TABLE IF NOT EXISTS df_wo_info (
  id int AUTO_INCREMENT PRIMARY KEY, WorkOrder_ID varchar(45), workorder varchar(45),
  sale_order varchar(45), customer varchar(45), qty int, Create_Date datetime, State varchar(20),
  module_id varchar(45), serial_nbr int, status varchar(20));
CREATE TABLE IF NOT EXISTS rt_mid_packing (
  id int AUTO_INCREMENT PRIMARY KEY, Module_ID varchar(45), WorkOrder_ID varchar(45),
  Module_Grade varchar(10), sale_order varchar(45), customer varchar(45), create_date datetime);
