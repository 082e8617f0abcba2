If Object_ID('dbo.FirstNames') Is Not Null Drop Table dbo.FirstNames
GO
Create Table dbo.FirstNames (
	ID Int Identity(1,1) Not Null Primary Key,
	Name VarChar(50) Not Null,
	Gender Char(1) Not Null
)
GO
If Object_ID('dbo.LastNames') Is Not Null Drop Table dbo.LastNames
GO
Create Table dbo.LastNames (
	ID Int Identity(1,1) Not Null Primary Key,
	Name VarChar(50) Not Null
)
GO
If Object_ID('dbo.StreetNames') Is Not Null Drop Table dbo.StreetNames
GO
Create Table dbo.StreetNames (
	ID Int Identity(1,1) Not Null Primary Key,
	Name VarChar(50) Not Null
)
GO
If Object_ID('dbo.RoadTypes') Is Not Null Drop Table dbo.RoadTypes
GO
Create Table dbo.RoadTypes (
	ID Int Identity(1,1) Not Null Primary Key,
	Name VarChar(30) Not Null,
	Abbrv VarChar(10) Not Null
)
GO
If Object_ID('dbo.CityNames') Is Not Null Drop Table dbo.CityNames
GO
Create Table dbo.CityNames (
	ID Int Identity(1,1) Not Null Primary Key,
	Name VarChar(50) Not Null
)
GO
If Object_ID('dbo.StateNames') Is Not Null Drop Table dbo.StateNames
GO
Create Table dbo.StateNames (
	ID Int Identity(1,1) Not Null Primary Key,
	Name VarChar(30) Not Null,
	Abbrv Char(2) Not Null
)
GO
If Object_ID('dbo.ZipCodes') Is Not Null Drop Table dbo.ZipCodes
GO
Create Table dbo.ZipCodes (
	ID Int Identity(1,1) Not Null Primary Key,
	Code VarChar(10) Not Null
)
GO
If Object_ID('dbo.UniversityNames') Is Not Null Drop Table dbo.UniversityNames
GO
Create Table dbo.UniversityNames (
	ID Int Identity(1,1) Not Null Primary Key,
	Name VarChar(100) Not Null
)
GO
If Object_ID('dbo.Domains') Is Not Null Drop Table dbo.Domains
GO
Create Table dbo.Domains (
	ID Int Identity(1,1) Not Null Primary Key,
	Name VarChar(50) Not Null
)
GO
