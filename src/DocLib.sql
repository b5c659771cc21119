-- The library table that the update tool reads: DocumentPath of the row whose LibCode is 'lib1'
-- is the server folder that holds the $Update folder.
CREATE TABLE DocLib (
    LibCode NVARCHAR(50) NOT NULL PRIMARY KEY,
    DocumentPath NVARCHAR(260) NOT NULL
);
