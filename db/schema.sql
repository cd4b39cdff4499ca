-- Database HICPIT on MariaDB: tables, lookup rows, the stored procedures the pages call, and a
-- small sample. Procedure parameters carry the names the pages send.
CREATE DATABASE IF NOT EXISTS HICPIT;
USE HICPIT;

CREATE TABLE Agency (AgencyID INT PRIMARY KEY, AgencyName VARCHAR(200) NOT NULL);
CREATE TABLE SurveyRequest (RequestID CHAR(36) PRIMARY KEY, AgencyID INT NOT NULL);
CREATE TABLE HICYear (HIC_Year INT PRIMARY KEY);
-- Lists behind the drop-downs: InventoryGroup (program type), InventoryStatus, ModelType,
-- ContractType, TargetPopA, TargetPopB, BedType, ChronHmlssHHUnitType, PITHouseholdType.
CREATE TABLE Lookup (ListName VARCHAR(40), ID INT, Name VARCHAR(100) NOT NULL, PRIMARY KEY (ListName, ID));
CREATE TABLE Program (ProgramID INT AUTO_INCREMENT PRIMARY KEY, AgencyID INT NOT NULL,
  ProgramName VARCHAR(200) NOT NULL, Address VARCHAR(200), InventoryGroupID INT, InventoryStatusID INT,
  ModelTypeID INT, RespondentName VARCHAR(100), RespondentPhone VARCHAR(30));
-- One row a program, year and household type; survey steps 2-8 are household types 1-7.
CREATE TABLE ProgramPitCounts (PitCountID INT AUTO_INCREMENT PRIMARY KEY, ProgramID INT NOT NULL,
  HIC_Year INT NOT NULL, HouseholdTypeID INT NOT NULL, PopGroupDataYN INT, Households INT, Persons INT,
  SpecialPop INT, Under18 INT, Age18to24 INT, Over24 INT, ParentingYouthChildren INT, Female INT, Male INT,
  Transgender INT, NonHispanic INT, Hispanic INT, White INT, Black INT, Asian INT, AmericanIndian INT,
  PacificIslander INT, MultipleRaces INT, UNIQUE (ProgramID, HIC_Year, HouseholdTypeID));
CREATE TABLE ProgramSubPop (ProgramID INT, HIC_Year INT, SeriousMentalIllness INT, SubstanceAbuse INT,
  HIV_AIDS INT, DomesticViolence INT, CH_Individuals INT, CH_Families INT, CH_PersonsInFamilies INT,
  PRIMARY KEY (ProgramID, HIC_Year));
CREATE TABLE ProgramHIC (ProgramID INT, HIC_Year INT, TotalBeds INT, TotalUnits INT, CH_Beds INT,
  MV_Funded INT, MV_Beds INT, PRIMARY KEY (ProgramID, HIC_Year));
CREATE TABLE ProgContractUnits (ContractUnitID INT AUTO_INCREMENT PRIMARY KEY, ProgramID INT NOT NULL,
  HIC_Year INT NOT NULL, ContractTypeID INT NOT NULL, Units INT);
CREATE TABLE ProgramHICUnitTotals (UnitTotalID INT AUTO_INCREMENT PRIMARY KEY, ProgramID INT NOT NULL,
  HIC_Year INT NOT NULL, TargetPopAID INT NOT NULL, TargetPopBID INT NOT NULL, BedTypeID INT NOT NULL,
  Units INT, Beds INT);
CREATE TABLE ProgChronicHmlessUnits (CHUnitID INT AUTO_INCREMENT PRIMARY KEY, ProgramID INT NOT NULL,
  HIC_Year INT NOT NULL, UnitTypeID INT NOT NULL, Units INT);

INSERT INTO HICYear VALUES (2014), (2015);
INSERT INTO Lookup VALUES
 ('InventoryGroup', 1, 'Permanent Supportive Housing'), ('InventoryGroup', 2, 'Emergency Shelter'),
 ('InventoryGroup', 3, 'Transitional Housing (individual data only)'),
 ('InventoryStatus', 1, 'Current'), ('InventoryStatus', 2, 'New'), ('InventoryStatus', 3, 'Under Development'),
 ('ModelType', 1, 'Congregate'), ('ModelType', 2, 'Scattered Site'),
 ('ContractType', 1, 'City'), ('ContractType', 2, 'State'), ('ContractType', 3, 'Federal'),
 ('TargetPopA', 1, 'Single Adults'), ('TargetPopA', 2, 'Households with Children'), ('TargetPopA', 3, 'Mixed'),
 ('TargetPopB', 1, 'None'), ('TargetPopB', 2, 'Domestic Violence'), ('TargetPopB', 3, 'HIV/AIDS'), ('TargetPopB', 4, 'Veterans'),
 ('BedType', 1, 'Facility-based'), ('BedType', 2, 'Voucher'), ('BedType', 3, 'Other'),
 ('ChronHmlssHHUnitType', 1, 'Individual Units'), ('ChronHmlssHHUnitType', 2, 'Family Units'),
 ('PITHouseholdType', 1, 'A.1 Households with Children'), ('PITHouseholdType', 2, 'A.2 Households without Children'),
 ('PITHouseholdType', 3, 'A.3 Households with only Children'), ('PITHouseholdType', 4, 'B.1 Veteran Households without Children'),
 ('PITHouseholdType', 5, 'B.2 Veteran Households with Children'), ('PITHouseholdType', 6, 'C. Parenting Youth Households'),
 ('PITHouseholdType', 7, 'D. Unaccompanied Youth Households');

-- Sample: one agency with its survey request, the preview request, and a program.
INSERT INTO Agency VALUES (1, 'Sample Housing Agency'), (2, 'Preview Agency');
INSERT INTO SurveyRequest VALUES ('0C9F3E2A-6B1D-4F7E-9A55-3D2C1B0A9E87', 1), ('B5FA94FA-D82A-4763-9B8B-936EC778094F', 2);
INSERT INTO Program (AgencyID, ProgramName, Address, InventoryGroupID, InventoryStatusID, ModelTypeID)
 VALUES (1, 'Sample Family Residence', '1 Sample Street', 1, 1, 1);

DELIMITER //
-- The survey counts the latest HIC year.
CREATE FUNCTION f_SurveyYear() RETURNS INT RETURN (SELECT MAX(HIC_Year) FROM HICYear)//

CREATE PROCEDURE s_Lookup_Select(ListName VARCHAR(40))
 SELECT l.ID, l.Name FROM Lookup l WHERE l.ListName = ListName ORDER BY l.ID//
CREATE PROCEDURE s_HICYear_Select() SELECT HIC_Year FROM HICYear ORDER BY HIC_Year DESC//

-- Survey
CREATE PROCEDURE s_Survey_Init(RequestID VARCHAR(40))
 SELECT a.AgencyID, a.AgencyName FROM SurveyRequest r JOIN Agency a ON a.AgencyID = r.AgencyID
 WHERE r.RequestID = RequestID//
CREATE PROCEDURE s_Survey_ProgramList(AgencyID INT)
 SELECT p.ProgramID, p.ProgramName FROM Program p WHERE p.AgencyID = AgencyID ORDER BY p.ProgramName//
CREATE PROCEDURE s_Survey_Program_Select(ProgramID INT)
 SELECT p.ProgramID, p.ProgramName, p.Address, p.InventoryGroupID, g.Name AS InventoryGroup
 FROM Program p LEFT JOIN Lookup g ON g.ListName = 'InventoryGroup' AND g.ID = p.InventoryGroupID
 WHERE p.ProgramID = ProgramID//
CREATE PROCEDURE s_Survey_Program_Insert(AgencyID INT, INOUT ProgramName VARCHAR(200), Address VARCHAR(200),
  InventoryGroupID INT, OUT ProgramID INT)
BEGIN
 INSERT INTO Program (AgencyID, ProgramName, Address, InventoryGroupID)
  VALUES (AgencyID, TRIM(ProgramName), Address, InventoryGroupID);
 SET ProgramID = LAST_INSERT_ID(), ProgramName = TRIM(ProgramName);
END//
CREATE PROCEDURE s_Survey_Program_Update(ProgramID INT, Address VARCHAR(200), InventoryGroupID INT)
 UPDATE Program p SET p.Address = Address, p.InventoryGroupID = InventoryGroupID WHERE p.ProgramID = ProgramID//
CREATE PROCEDURE s_Survey_Respondent_Select(ProgramID INT)
 SELECT p.ProgramID, p.RespondentName, p.RespondentPhone FROM Program p WHERE p.ProgramID = ProgramID//
CREATE PROCEDURE s_Survey_Respondent_Update(ProgramID INT, RespondentName VARCHAR(100), RespondentPhone VARCHAR(30))
 UPDATE Program p SET p.RespondentName = RespondentName, p.RespondentPhone = RespondentPhone
 WHERE p.ProgramID = ProgramID//
-- Makes the program's count rows for the survey year once.
CREATE PROCEDURE s_PitCountSurvey_Init(ProgramID INT)
BEGIN
 INSERT IGNORE INTO ProgramPitCounts (ProgramID, HIC_Year, HouseholdTypeID)
  SELECT ProgramID, f_SurveyYear(), l.ID FROM Lookup l WHERE l.ListName = 'PITHouseholdType';
 INSERT IGNORE INTO ProgramSubPop (ProgramID, HIC_Year) VALUES (ProgramID, f_SurveyYear());
END//

CREATE PROCEDURE s_Survey_GroupCounts_Select(ProgramID INT, HouseholdTypeID INT)
 SELECT c.* FROM ProgramPitCounts c WHERE c.ProgramID = ProgramID AND c.HIC_Year = f_SurveyYear()
 AND c.HouseholdTypeID = HouseholdTypeID//
CREATE PROCEDURE s_Survey_GroupCounts_Update(ProgramID INT, HouseholdTypeID INT, PopGroupDataYN INT,
  Households INT, Persons INT, SpecialPop INT, Under18 INT, Age18to24 INT, Over24 INT, ParentingYouthChildren INT,
  Female INT, Male INT, Transgender INT, NonHispanic INT, Hispanic INT, White INT, Black INT, Asian INT,
  AmericanIndian INT, PacificIslander INT, MultipleRaces INT)
 UPDATE ProgramPitCounts c SET c.PopGroupDataYN = PopGroupDataYN, c.Households = Households, c.Persons = Persons,
  c.SpecialPop = SpecialPop, c.Under18 = Under18, c.Age18to24 = Age18to24, c.Over24 = Over24,
  c.ParentingYouthChildren = ParentingYouthChildren, c.Female = Female, c.Male = Male, c.Transgender = Transgender,
  c.NonHispanic = NonHispanic, c.Hispanic = Hispanic, c.White = White, c.Black = Black, c.Asian = Asian,
  c.AmericanIndian = AmericanIndian, c.PacificIslander = PacificIslander, c.MultipleRaces = MultipleRaces
 WHERE c.ProgramID = ProgramID AND c.HIC_Year = f_SurveyYear() AND c.HouseholdTypeID = HouseholdTypeID//
-- Survey steps 2-8: household types 1-7.
CREATE PROCEDURE s_Survey_Step2_Select(ProgramID INT) CALL s_Survey_GroupCounts_Select(ProgramID, 1)//
CREATE PROCEDURE s_Survey_Step2_Update(ProgramID INT, PopGroupDataYN INT, Households INT, Persons INT, SpecialPop INT, Under18 INT, Age18to24 INT, Over24 INT, ParentingYouthChildren INT, Female INT, Male INT, Transgender INT, NonHispanic INT, Hispanic INT, White INT, Black INT, Asian INT, AmericanIndian INT, PacificIslander INT, MultipleRaces INT)
 CALL s_Survey_GroupCounts_Update(ProgramID, 1, PopGroupDataYN, Households, Persons, SpecialPop, Under18, Age18to24, Over24, ParentingYouthChildren, Female, Male, Transgender, NonHispanic, Hispanic, White, Black, Asian, AmericanIndian, PacificIslander, MultipleRaces)//
CREATE PROCEDURE s_Survey_Step3_Select(ProgramID INT) CALL s_Survey_GroupCounts_Select(ProgramID, 2)//
CREATE PROCEDURE s_Survey_Step3_Update(ProgramID INT, PopGroupDataYN INT, Households INT, Persons INT, SpecialPop INT, Under18 INT, Age18to24 INT, Over24 INT, ParentingYouthChildren INT, Female INT, Male INT, Transgender INT, NonHispanic INT, Hispanic INT, White INT, Black INT, Asian INT, AmericanIndian INT, PacificIslander INT, MultipleRaces INT)
 CALL s_Survey_GroupCounts_Update(ProgramID, 2, PopGroupDataYN, Households, Persons, SpecialPop, Under18, Age18to24, Over24, ParentingYouthChildren, Female, Male, Transgender, NonHispanic, Hispanic, White, Black, Asian, AmericanIndian, PacificIslander, MultipleRaces)//
CREATE PROCEDURE s_Survey_Step4_Select(ProgramID INT) CALL s_Survey_GroupCounts_Select(ProgramID, 3)//
CREATE PROCEDURE s_Survey_Step4_Update(ProgramID INT, PopGroupDataYN INT, Households INT, Persons INT, SpecialPop INT, Under18 INT, Age18to24 INT, Over24 INT, ParentingYouthChildren INT, Female INT, Male INT, Transgender INT, NonHispanic INT, Hispanic INT, White INT, Black INT, Asian INT, AmericanIndian INT, PacificIslander INT, MultipleRaces INT)
 CALL s_Survey_GroupCounts_Update(ProgramID, 3, PopGroupDataYN, Households, Persons, SpecialPop, Under18, Age18to24, Over24, ParentingYouthChildren, Female, Male, Transgender, NonHispanic, Hispanic, White, Black, Asian, AmericanIndian, PacificIslander, MultipleRaces)//
CREATE PROCEDURE s_Survey_Step5_Select(ProgramID INT) CALL s_Survey_GroupCounts_Select(ProgramID, 4)//
CREATE PROCEDURE s_Survey_Step5_Update(ProgramID INT, PopGroupDataYN INT, Households INT, Persons INT, SpecialPop INT, Under18 INT, Age18to24 INT, Over24 INT, ParentingYouthChildren INT, Female INT, Male INT, Transgender INT, NonHispanic INT, Hispanic INT, White INT, Black INT, Asian INT, AmericanIndian INT, PacificIslander INT, MultipleRaces INT)
 CALL s_Survey_GroupCounts_Update(ProgramID, 4, PopGroupDataYN, Households, Persons, SpecialPop, Under18, Age18to24, Over24, ParentingYouthChildren, Female, Male, Transgender, NonHispanic, Hispanic, White, Black, Asian, AmericanIndian, PacificIslander, MultipleRaces)//
CREATE PROCEDURE s_Survey_Step6_Select(ProgramID INT) CALL s_Survey_GroupCounts_Select(ProgramID, 5)//
CREATE PROCEDURE s_Survey_Step6_Update(ProgramID INT, PopGroupDataYN INT, Households INT, Persons INT, SpecialPop INT, Under18 INT, Age18to24 INT, Over24 INT, ParentingYouthChildren INT, Female INT, Male INT, Transgender INT, NonHispanic INT, Hispanic INT, White INT, Black INT, Asian INT, AmericanIndian INT, PacificIslander INT, MultipleRaces INT)
 CALL s_Survey_GroupCounts_Update(ProgramID, 5, PopGroupDataYN, Households, Persons, SpecialPop, Under18, Age18to24, Over24, ParentingYouthChildren, Female, Male, Transgender, NonHispanic, Hispanic, White, Black, Asian, AmericanIndian, PacificIslander, MultipleRaces)//
CREATE PROCEDURE s_Survey_Step7_Select(ProgramID INT) CALL s_Survey_GroupCounts_Select(ProgramID, 6)//
CREATE PROCEDURE s_Survey_Step7_Update(ProgramID INT, PopGroupDataYN INT, Households INT, Persons INT, SpecialPop INT, Under18 INT, Age18to24 INT, Over24 INT, ParentingYouthChildren INT, Female INT, Male INT, Transgender INT, NonHispanic INT, Hispanic INT, White INT, Black INT, Asian INT, AmericanIndian INT, PacificIslander INT, MultipleRaces INT)
 CALL s_Survey_GroupCounts_Update(ProgramID, 6, PopGroupDataYN, Households, Persons, SpecialPop, Under18, Age18to24, Over24, ParentingYouthChildren, Female, Male, Transgender, NonHispanic, Hispanic, White, Black, Asian, AmericanIndian, PacificIslander, MultipleRaces)//
CREATE PROCEDURE s_Survey_Step8_Select(ProgramID INT) CALL s_Survey_GroupCounts_Select(ProgramID, 7)//
CREATE PROCEDURE s_Survey_Step8_Update(ProgramID INT, PopGroupDataYN INT, Households INT, Persons INT, SpecialPop INT, Under18 INT, Age18to24 INT, Over24 INT, ParentingYouthChildren INT, Female INT, Male INT, Transgender INT, NonHispanic INT, Hispanic INT, White INT, Black INT, Asian INT, AmericanIndian INT, PacificIslander INT, MultipleRaces INT)
 CALL s_Survey_GroupCounts_Update(ProgramID, 7, PopGroupDataYN, Households, Persons, SpecialPop, Under18, Age18to24, Over24, ParentingYouthChildren, Female, Male, Transgender, NonHispanic, Hispanic, White, Black, Asian, AmericanIndian, PacificIslander, MultipleRaces)//
-- Checks the counts of the step just left (5-9) against the household counts of section A.
CREATE PROCEDURE s_Survey_CrossSectionValidation(ProgramID INT, SurveyStepIndex INT, OUT ValidationErrorText VARCHAR(300))
BEGIN
 DECLARE adultsA1, adultsA2, youthA1A3, youthA2A3, vetsB1, vetsB2, parentingC, youthD, subpop INT;
 SELECT SUM(IF(c.HouseholdTypeID = 1, IFNULL(c.Age18to24, 0) + IFNULL(c.Over24, 0), 0)),
  SUM(IF(c.HouseholdTypeID = 2, IFNULL(c.Persons, 0), 0)),
  SUM(IF(c.HouseholdTypeID = 1, IFNULL(c.Under18, 0) + IFNULL(c.Age18to24, 0), IF(c.HouseholdTypeID = 3, IFNULL(c.Persons, 0), 0))),
  SUM(IF(c.HouseholdTypeID = 2, IFNULL(c.Age18to24, 0), IF(c.HouseholdTypeID = 3, IFNULL(c.Persons, 0), 0))),
  SUM(IF(c.HouseholdTypeID = 4, IFNULL(c.SpecialPop, 0), 0)), SUM(IF(c.HouseholdTypeID = 5, IFNULL(c.SpecialPop, 0), 0)),
  SUM(IF(c.HouseholdTypeID = 6, IFNULL(c.SpecialPop, 0), 0)), SUM(IF(c.HouseholdTypeID = 7, IFNULL(c.Persons, 0), 0))
 INTO adultsA1, adultsA2, youthA1A3, youthA2A3, vetsB1, vetsB2, parentingC, youthD
 FROM ProgramPitCounts c WHERE c.ProgramID = ProgramID AND c.HIC_Year = f_SurveyYear() AND c.PopGroupDataYN = 1;
 SELECT GREATEST(IFNULL(s.SeriousMentalIllness, 0), IFNULL(s.SubstanceAbuse, 0), IFNULL(s.HIV_AIDS, 0),
  IFNULL(s.DomesticViolence, 0), IFNULL(s.CH_Individuals, 0)) INTO subpop
 FROM ProgramSubPop s WHERE s.ProgramID = ProgramID AND s.HIC_Year = f_SurveyYear();
 SET ValidationErrorText = CASE
  WHEN SurveyStepIndex = 5 AND IFNULL(vetsB1, 0) > IFNULL(adultsA2, 0) THEN
   CONCAT('The number of veterans in B.1 (', vetsB1, ') is more than the number of adults counted in A.2 (', IFNULL(adultsA2, 0), ').')
  WHEN SurveyStepIndex = 6 AND IFNULL(vetsB2, 0) > IFNULL(adultsA1, 0) THEN
   CONCAT('The number of veterans in B.2 (', vetsB2, ') is more than the number of adults counted in A.1 (', IFNULL(adultsA1, 0), ').')
  WHEN SurveyStepIndex = 7 AND IFNULL(parentingC, 0) > IFNULL(youthA1A3, 0) THEN
   CONCAT('The number of parenting youth in C (', parentingC, ') is more than the number of persons under 25 counted in A.1 and A.3 (', IFNULL(youthA1A3, 0), ').')
  WHEN SurveyStepIndex = 8 AND IFNULL(youthD, 0) > IFNULL(youthA2A3, 0) THEN
   CONCAT('The number of unaccompanied youth in D (', youthD, ') is more than the number of persons under 25 counted in A.2 and A.3 (', IFNULL(youthA2A3, 0), ').')
  WHEN SurveyStepIndex = 9 AND IFNULL(subpop, 0) > IFNULL(adultsA1, 0) + IFNULL(adultsA2, 0) THEN
   CONCAT('A subpopulation count in E (', subpop, ') is more than the number of adults counted in A.1 and A.2 (', IFNULL(adultsA1, 0) + IFNULL(adultsA2, 0), ').')
  ELSE '' END;
END//

-- Subpopulations and HIC counts: the survey works on the survey year's rows.
CREATE PROCEDURE s_PitCounts_SubPop_Select(ProgramID INT, HIC_Year INT)
BEGIN
 INSERT IGNORE INTO ProgramSubPop (ProgramID, HIC_Year) VALUES (ProgramID, HIC_Year);
 SELECT s.* FROM ProgramSubPop s WHERE s.ProgramID = ProgramID AND s.HIC_Year = HIC_Year;
END//
CREATE PROCEDURE s_PitCounts_SubPop_Update(ProgramID INT, HIC_Year INT, SeriousMentalIllness INT, SubstanceAbuse INT,
  HIV_AIDS INT, DomesticViolence INT, CH_Individuals INT, CH_Families INT, CH_PersonsInFamilies INT)
 UPDATE ProgramSubPop s SET s.SeriousMentalIllness = SeriousMentalIllness, s.SubstanceAbuse = SubstanceAbuse,
  s.HIV_AIDS = HIV_AIDS, s.DomesticViolence = DomesticViolence, s.CH_Individuals = CH_Individuals,
  s.CH_Families = CH_Families, s.CH_PersonsInFamilies = CH_PersonsInFamilies
 WHERE s.ProgramID = ProgramID AND s.HIC_Year = HIC_Year//
CREATE PROCEDURE s_Survey_SubPop_CH_Select(ProgramID INT) CALL s_PitCounts_SubPop_Select(ProgramID, f_SurveyYear())//
CREATE PROCEDURE s_Survey_SubPop_CH_Update(ProgramID INT, SeriousMentalIllness INT, SubstanceAbuse INT,
  HIV_AIDS INT, DomesticViolence INT, CH_Individuals INT, CH_Families INT, CH_PersonsInFamilies INT)
 CALL s_PitCounts_SubPop_Update(ProgramID, f_SurveyYear(), SeriousMentalIllness, SubstanceAbuse, HIV_AIDS,
  DomesticViolence, CH_Individuals, CH_Families, CH_PersonsInFamilies)//
CREATE PROCEDURE s_ProgramHIC_Select(ProgramID INT, HIC_Year INT)
BEGIN
 INSERT IGNORE INTO ProgramHIC (ProgramID, HIC_Year) VALUES (ProgramID, HIC_Year);
 SELECT h.* FROM ProgramHIC h WHERE h.ProgramID = ProgramID AND h.HIC_Year = HIC_Year;
END//
CREATE PROCEDURE s_ProgramHIC_Update(ProgramID INT, HIC_Year INT, CH_Beds INT, MV_Funded INT, MV_Beds INT)
 UPDATE ProgramHIC h SET h.CH_Beds = CH_Beds, h.MV_Funded = MV_Funded, h.MV_Beds = MV_Beds
 WHERE h.ProgramID = ProgramID AND h.HIC_Year = HIC_Year//
CREATE PROCEDURE s_Survey_HIC_Counts_Select(ProgramID INT) CALL s_ProgramHIC_Select(ProgramID, f_SurveyYear())//
CREATE PROCEDURE s_Survey_HIC_Counts_Update(ProgramID INT, TotalBeds INT, TotalUnits INT)
 UPDATE ProgramHIC h SET h.TotalBeds = TotalBeds, h.TotalUnits = TotalUnits
 WHERE h.ProgramID = ProgramID AND h.HIC_Year = f_SurveyYear()//

-- Program units
CREATE PROCEDURE s_Program_Select(ProgramID INT, SelectBy VARCHAR(20), SearchText VARCHAR(200))
 SELECT p.ProgramID, p.ProgramName, a.AgencyName, p.Address, p.InventoryGroupID, g.Name AS InventoryGroup,
  p.InventoryStatusID, s.Name AS InventoryStatus, p.ModelTypeID, m.Name AS ModelType
 FROM Program p JOIN Agency a ON a.AgencyID = p.AgencyID
 LEFT JOIN Lookup g ON g.ListName = 'InventoryGroup' AND g.ID = p.InventoryGroupID
 LEFT JOIN Lookup s ON s.ListName = 'InventoryStatus' AND s.ID = p.InventoryStatusID
 LEFT JOIN Lookup m ON m.ListName = 'ModelType' AND m.ID = p.ModelTypeID
 WHERE IF(ProgramID IS NOT NULL, p.ProgramID = ProgramID, CASE SelectBy
  WHEN 'ProgramID' THEN p.ProgramID = SearchText
  WHEN 'AgencyName' THEN a.AgencyName LIKE CONCAT('%', IFNULL(SearchText, ''), '%')
  ELSE p.ProgramName LIKE CONCAT('%', IFNULL(SearchText, ''), '%') END)
 ORDER BY p.ProgramName//
CREATE PROCEDURE s_Program_Update(ProgramID INT, InventoryGroupID INT, InventoryStatusID INT, ModelTypeID INT)
 UPDATE Program p SET p.InventoryGroupID = InventoryGroupID, p.InventoryStatusID = InventoryStatusID,
  p.ModelTypeID = ModelTypeID WHERE p.ProgramID = ProgramID//

CREATE PROCEDURE s_ProgContractUnits_Select(ProgramID INT, HIC_Year INT)
 SELECT u.ContractUnitID, t.Name AS ContractType, u.Units FROM ProgContractUnits u
 JOIN Lookup t ON t.ListName = 'ContractType' AND t.ID = u.ContractTypeID
 WHERE u.ProgramID = ProgramID AND u.HIC_Year = HIC_Year ORDER BY u.ContractUnitID//
CREATE PROCEDURE s_ProgContractUnits_Insert(ProgramID INT, HIC_Year INT, ContractTypeID INT, Units INT)
 INSERT INTO ProgContractUnits (ProgramID, HIC_Year, ContractTypeID, Units) VALUES (ProgramID, HIC_Year, ContractTypeID, Units)//
CREATE PROCEDURE s_ProgContractUnits_Update(ContractUnitID INT, Units INT)
 UPDATE ProgContractUnits u SET u.Units = Units WHERE u.ContractUnitID = ContractUnitID//
CREATE PROCEDURE s_ProgContractUnits_Delete(ContractUnitID INT)
 DELETE FROM ProgContractUnits WHERE ProgContractUnits.ContractUnitID = ContractUnitID//

CREATE PROCEDURE s_ProgramHICUnitTotals_Select(ProgramID INT, HIC_Year INT)
 SELECT u.UnitTotalID, a.Name AS TargetPopA, b.Name AS TargetPopB, t.Name AS BedType, u.Units, u.Beds
 FROM ProgramHICUnitTotals u JOIN Lookup a ON a.ListName = 'TargetPopA' AND a.ID = u.TargetPopAID
 JOIN Lookup b ON b.ListName = 'TargetPopB' AND b.ID = u.TargetPopBID
 JOIN Lookup t ON t.ListName = 'BedType' AND t.ID = u.BedTypeID
 WHERE u.ProgramID = ProgramID AND u.HIC_Year = HIC_Year ORDER BY u.UnitTotalID//
CREATE PROCEDURE s_ProgramHICUnitTotals_Insert(ProgramID INT, HIC_Year INT, TargetPopAID INT, TargetPopBID INT,
  BedTypeID INT, Units INT, Beds INT)
 INSERT INTO ProgramHICUnitTotals (ProgramID, HIC_Year, TargetPopAID, TargetPopBID, BedTypeID, Units, Beds)
 VALUES (ProgramID, HIC_Year, TargetPopAID, TargetPopBID, BedTypeID, Units, Beds)//
CREATE PROCEDURE s_ProgramHICUnitTotals_Update(UnitTotalID INT, Units INT, Beds INT)
 UPDATE ProgramHICUnitTotals u SET u.Units = Units, u.Beds = Beds WHERE u.UnitTotalID = UnitTotalID//

CREATE PROCEDURE s_ProgChronicHmlessUnits_Select(ProgramID INT, HIC_Year INT)
 SELECT u.CHUnitID, t.Name AS UnitType, u.Units FROM ProgChronicHmlessUnits u
 JOIN Lookup t ON t.ListName = 'ChronHmlssHHUnitType' AND t.ID = u.UnitTypeID
 WHERE u.ProgramID = ProgramID AND u.HIC_Year = HIC_Year ORDER BY u.CHUnitID//
CREATE PROCEDURE s_ProgChronicHmlessUnits_Insert(ProgramID INT, HIC_Year INT, UnitTypeID INT, Units INT)
 INSERT INTO ProgChronicHmlessUnits (ProgramID, HIC_Year, UnitTypeID, Units) VALUES (ProgramID, HIC_Year, UnitTypeID, Units)//
CREATE PROCEDURE s_ProgChronicHmlessUnits_Update(CHUnitID INT, Units INT)
 UPDATE ProgChronicHmlessUnits u SET u.Units = Units WHERE u.CHUnitID = CHUnitID//

CREATE PROCEDURE s_ProgramPitCounts_Select(ProgramID INT, HIC_Year INT)
 SELECT c.*, t.Name AS HouseholdType FROM ProgramPitCounts c
 JOIN Lookup t ON t.ListName = 'PITHouseholdType' AND t.ID = c.HouseholdTypeID
 WHERE c.ProgramID = ProgramID AND c.HIC_Year = HIC_Year ORDER BY c.HouseholdTypeID//
CREATE PROCEDURE s_ProgramPitCounts_Insert(ProgramID INT, HIC_Year INT, HouseholdTypeID INT, Households INT, Persons INT)
 INSERT INTO ProgramPitCounts (ProgramID, HIC_Year, HouseholdTypeID, PopGroupDataYN, Households, Persons)
 VALUES (ProgramID, HIC_Year, HouseholdTypeID, 1, Households, Persons)//
CREATE PROCEDURE s_ProgramPitCounts_Update(PitCountID INT, Households INT, Persons INT, Under18 INT, Age18to24 INT, Over24 INT)
 UPDATE ProgramPitCounts c SET c.Households = Households, c.Persons = Persons, c.Under18 = Under18,
  c.Age18to24 = Age18to24, c.Over24 = Over24 WHERE c.PitCountID = PitCountID//
CREATE PROCEDURE s_PrgPITCntGender_Update(PitCountID INT, Female INT, Male INT, Transgender INT)
 UPDATE ProgramPitCounts c SET c.Female = Female, c.Male = Male, c.Transgender = Transgender WHERE c.PitCountID = PitCountID//
CREATE PROCEDURE s_PrgPITCntHispanic_Update(PitCountID INT, NonHispanic INT, Hispanic INT)
 UPDATE ProgramPitCounts c SET c.NonHispanic = NonHispanic, c.Hispanic = Hispanic WHERE c.PitCountID = PitCountID//
CREATE PROCEDURE s_PrgPITCntRaceEthnicity_Update(PitCountID INT, White INT, Black INT, Asian INT, AmericanIndian INT,
  PacificIslander INT, MultipleRaces INT)
 UPDATE ProgramPitCounts c SET c.White = White, c.Black = Black, c.Asian = Asian, c.AmericanIndian = AmericanIndian,
  c.PacificIslander = PacificIslander, c.MultipleRaces = MultipleRaces WHERE c.PitCountID = PitCountID//
DELIMITER ;

CREATE USER IF NOT EXISTS 'hicpit'@'localhost' IDENTIFIED BY 'hicpit';
GRANT ALL ON HICPIT.* TO 'hicpit'@'localhost';
