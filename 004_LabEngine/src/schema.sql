-- LabData schema (MariaDB / MySQL). Load into an existing database: mysql labdata < schema.sql
-- Matches LabData.ssdl; tables are created parents first so the foreign keys resolve.
-- Notes are off: MySql.Data 6.9.5 fails reading the results of a batch that leaves notes.

SET sql_notes = 0;

CREATE TABLE IF NOT EXISTS operators_types (
  id int NOT NULL AUTO_INCREMENT,
  title varchar(255) NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS operators (
  id int NOT NULL AUTO_INCREMENT,
  operatorTypeId int NOT NULL,
  guid varchar(64) NULL,
  active tinyint(1) NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_operators_operators_types FOREIGN KEY (operatorTypeId) REFERENCES operators_types (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS clients (
  id int NOT NULL AUTO_INCREMENT,
  guid varchar(64) NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS label_types (
  id int NOT NULL AUTO_INCREMENT,
  name varchar(255) NULL,
  isSystemType tinyint(1) NOT NULL,
  guid varchar(64) NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS labels (
  id int NOT NULL AUTO_INCREMENT,
  name varchar(255) NULL,
  guid varchar(64) NULL,
  typeId int NOT NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_labels_label_types FOREIGN KEY (typeId) REFERENCES label_types (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS forms_categories (
  id int NOT NULL AUTO_INCREMENT,
  name varchar(255) NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS operators_privileges (
  id int NOT NULL AUTO_INCREMENT,
  name varchar(255) NULL,
  guid varchar(64) NULL,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS clients_tests (
  id int NOT NULL AUTO_INCREMENT,
  clientId int NOT NULL,
  operatorId int NOT NULL,
  testDate datetime NOT NULL,
  total float NULL,
  doctorName varchar(255) NULL,
  notes text NULL,
  record longtext NULL,
  receiptNumber int NULL,
  state tinyint(1) NOT NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_clients_tests_clients FOREIGN KEY (clientId) REFERENCES clients (id),
  CONSTRAINT FK_clients_tests_operators FOREIGN KEY (operatorId) REFERENCES operators (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS call_messages (
  id int NOT NULL AUTO_INCREMENT,
  clientTestId int NOT NULL,
  operatorId int NOT NULL,
  status int NOT NULL,
  eleapsed int NOT NULL,
  callCount int NOT NULL,
  `index` int NOT NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_call_messages_clients_tests FOREIGN KEY (clientTestId) REFERENCES clients_tests (id),
  CONSTRAINT FK_call_messages_operators FOREIGN KEY (operatorId) REFERENCES operators (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS clients_labels (
  id int NOT NULL AUTO_INCREMENT,
  clientId int NOT NULL,
  labelId int NOT NULL,
  value text NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_clients_labels_clients FOREIGN KEY (clientId) REFERENCES clients (id),
  CONSTRAINT FK_clients_labels_labels FOREIGN KEY (labelId) REFERENCES labels (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS forms (
  id int NOT NULL AUTO_INCREMENT,
  name varchar(255) NULL,
  description text NULL,
  data longblob NULL,
  categoryId int NOT NULL,
  guid varchar(64) NULL,
  active tinyint(1) NOT NULL,
  operatorId int NOT NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_forms_forms_categories FOREIGN KEY (categoryId) REFERENCES forms_categories (id),
  CONSTRAINT FK_forms_operators FOREIGN KEY (operatorId) REFERENCES operators (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS op_privileges_frm_categories (
  id int NOT NULL AUTO_INCREMENT,
  categoryId int NOT NULL,
  privilegeId int NOT NULL,
  operatorTypeId int NOT NULL,
  value tinyint(1) NOT NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_op_privileges_frm_categories_forms_categories FOREIGN KEY (categoryId) REFERENCES forms_categories (id),
  CONSTRAINT FK_op_privileges_frm_categories_operators_privileges FOREIGN KEY (privilegeId) REFERENCES operators_privileges (id),
  CONSTRAINT FK_op_privileges_frm_categories_operators_types FOREIGN KEY (operatorTypeId) REFERENCES operators_types (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS operators_labels (
  id int NOT NULL AUTO_INCREMENT,
  labelId int NOT NULL,
  operatorId int NOT NULL,
  value text NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_operators_labels_labels FOREIGN KEY (labelId) REFERENCES labels (id),
  CONSTRAINT FK_operators_labels_operators FOREIGN KEY (operatorId) REFERENCES operators (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS tests (
  id int NOT NULL AUTO_INCREMENT,
  testGuid varchar(64) NULL,
  clientTestId int NOT NULL,
  cost float NOT NULL,
  formId int NOT NULL,
  priority int NULL,
  testName varchar(255) NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_tests_clients_tests FOREIGN KEY (clientTestId) REFERENCES clients_tests (id),
  CONSTRAINT FK_tests_forms FOREIGN KEY (formId) REFERENCES forms (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS tests_forms (
  id int NOT NULL AUTO_INCREMENT,
  clientTestId int NOT NULL,
  state tinyint(1) NOT NULL,
  signOperatorId int NULL,
  workOperatorId int NULL,
  formId int NOT NULL,
  isBeingEdited tinyint(1) NOT NULL,
  signDate datetime NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_tests_forms_clients_tests FOREIGN KEY (clientTestId) REFERENCES clients_tests (id),
  CONSTRAINT FK_tests_forms_forms FOREIGN KEY (formId) REFERENCES forms (id),
  CONSTRAINT FK_tests_forms_sign_operators FOREIGN KEY (signOperatorId) REFERENCES operators (id),
  CONSTRAINT FK_tests_forms_work_operators FOREIGN KEY (workOperatorId) REFERENCES operators (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS results (
  id int NOT NULL AUTO_INCREMENT,
  testId int NOT NULL,
  testFormId int NOT NULL,
  resultName varchar(255) NULL,
  resultUnit varchar(255) NULL,
  resultValue text NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_results_tests FOREIGN KEY (testId) REFERENCES tests (id),
  CONSTRAINT FK_results_tests_forms FOREIGN KEY (testFormId) REFERENCES tests_forms (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS tests_forms_data (
  id int NOT NULL AUTO_INCREMENT,
  testFormId int NOT NULL,
  testFormData longblob NULL,
  PRIMARY KEY (id),
  CONSTRAINT FK_tests_forms_data_tests_forms FOREIGN KEY (testFormId) REFERENCES tests_forms (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;
