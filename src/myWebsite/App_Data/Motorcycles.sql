-- The Access tables that the Web Forms pages write (App_Data/Motorcycles.accdb, connection MotorcyclesConn).
CREATE TABLE MyTable (ID COUNTER PRIMARY KEY, Make TEXT(50), Model TEXT(50), Category TEXT(50),
  Description TEXT(255), DetailedDescription MEMO, Difficulty TEXT(20), Picture TEXT(255));
CREATE TABLE ModificationRatings (ID COUNTER PRIMARY KEY, Rating INTEGER,
  MotorcycleFKID INTEGER REFERENCES MyTable (ID), Rater TEXT(100));
