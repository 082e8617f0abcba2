If Object_ID('dbo.GetFirstName') Is Not Null Drop Procedure dbo.GetFirstName
GO
Create Procedure dbo.GetFirstName
	@Gender NVarChar(1) = ''
As
Select Top 1 Name, Gender From dbo.FirstNames Where @Gender = '' Or Gender = @Gender Order By NewID()
GO
If Object_ID('dbo.GetLastName') Is Not Null Drop Procedure dbo.GetLastName
GO
Create Procedure dbo.GetLastName
As
Select Top 1 Name From dbo.LastNames Order By NewID()
GO
If Object_ID('dbo.GetStreetNames') Is Not Null Drop Procedure dbo.GetStreetNames
GO
Create Procedure dbo.GetStreetNames
As
Select Top 1 Name From dbo.StreetNames Order By NewID()
GO
If Object_ID('dbo.GetRoadTypes') Is Not Null Drop Procedure dbo.GetRoadTypes
GO
Create Procedure dbo.GetRoadTypes
As
Select Top 1 Name, Abbrv From dbo.RoadTypes Order By NewID()
GO
If Object_ID('dbo.GetCityNames') Is Not Null Drop Procedure dbo.GetCityNames
GO
Create Procedure dbo.GetCityNames
As
Select Top 1 Name From dbo.CityNames Order By NewID()
GO
If Object_ID('dbo.GetStateNames') Is Not Null Drop Procedure dbo.GetStateNames
GO
Create Procedure dbo.GetStateNames
As
Select Top 1 Name, Abbrv From dbo.StateNames Order By NewID()
GO
If Object_ID('dbo.GetZipCodes') Is Not Null Drop Procedure dbo.GetZipCodes
GO
Create Procedure dbo.GetZipCodes
As
Select Top 1 Code From dbo.ZipCodes Order By NewID()
GO
If Object_ID('dbo.GetUniversityNames') Is Not Null Drop Procedure dbo.GetUniversityNames
GO
Create Procedure dbo.GetUniversityNames
As
Select Top 1 Name From dbo.UniversityNames Order By NewID()
GO
If Object_ID('dbo.GetDomains') Is Not Null Drop Procedure dbo.GetDomains
GO
Create Procedure dbo.GetDomains
As
Select Top 1 Name From dbo.Domains Order By NewID()
GO
If Object_ID('dbo.GetEmailAddresses') Is Not Null Drop Procedure dbo.GetEmailAddresses
GO
Create Procedure dbo.GetEmailAddresses
As
Select Top 1 Lower(F.Name + '.' + L.Name) + '@' + D.Name As Name
From (Select Top 1 Name From dbo.FirstNames Order By NewID()) F
Cross Join (Select Top 1 Name From dbo.LastNames Order By NewID()) L
Cross Join (Select Top 1 Name From dbo.Domains Order By NewID()) D
GO
