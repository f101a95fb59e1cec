CREATE DATABASE im1tpp;
\connect im1tpp
CREATE SCHEMA im1tpp;
CREATE TABLE im1tpp.dataloading (readytoreport boolean);
INSERT INTO im1tpp.dataloading VALUES (false);
CREATE TABLE im1tpp.loadedtables (tablename varchar(100), filedate timestamp, loaded boolean);
CREATE TABLE im1tpp."SRPatient" ("RowIdentifier" bigint);
CREATE TABLE im1tpp."SRCode" ("RowIdentifier" bigint, "SNOMEDCode" varchar(20));
CREATE TABLE im1tpp."SRNDOptOutPreference" ("RowIdentifier" bigint);
CREATE SCHEMA apollosystems;
CREATE TABLE apollosystems.hostorganisation (organisationid integer, organisation_name varchar(200), organisation_code varchar(20));
