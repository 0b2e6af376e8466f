-- Sample folder of the stand-in (stubs/hostapi): the schema its callers use and a small sample.
-- ConnectBin makes dane.db from this file when dane.db is missing. Dates are OLE Automation days.
CREATE TABLE UZYTKOWNICY (NAZWA TEXT, HASLO TEXT);
INSERT INTO UZYTKOWNICY VALUES ('ADMIN', ''), ('KADRY', 'tajne');

CREATE TABLE FIRMY (X_I INTEGER PRIMARY KEY, NAZWA TEXT);
INSERT INTO FIRMY VALUES (1, 'Przykładowa Spółka z o.o.'), (2, 'Druga Firma S.A.');

CREATE TABLE PRACOWNICY (X_I INTEGER PRIMARY KEY, FIRMA_X_I INTEGER, Nazwisko TEXT, Imie TEXT, Identyfikator TEXT);
INSERT INTO PRACOWNICY VALUES (1, 1, 'Kowalski', 'Jan', '04'), (2, 1, 'Nowak', 'Anna', '05'),
  (3, 1, 'Nowak', 'Anna', '06'), (4, 2, 'Wiśniewski', 'Piotr', '04');

CREATE TABLE "AKTUALNE ZATRUDNIENIE" (PRAC_X_I INTEGER, AzNazwa TEXT, Kalendarz TEXT, ECP INTEGER, RemoteRCP INTEGER);
INSERT INTO "AKTUALNE ZATRUDNIENIE" VALUES
  (1, 'Umowa o pracę na czas nieokreślony', 'Kalendarz podstawowy', 1, 1),
  (2, 'Umowa o pracę na czas określony', 'Kalendarz podstawowy', 0, 1),
  (3, 'Umowa o pracę na okres próbny', 'Kalendarz podstawowy', 1, 0),
  (4, 'Umowa o pracę na czas nieokreślony', 'Kalendarz podstawowy', 1, 1);

CREATE TABLE "KARTA URLOPOWA" (X_I INTEGER PRIMARY KEY, PRAC_X_I INTEGER, R_DNIA INTEGER, Od REAL, Do REAL, STATUS INTEGER);

-- Hours a year: 0 wypoczynkowy 26 days, 1 okolicznościowy and 2 opieka 2 days, 3 dodatkowy none.
CREATE TABLE "LIMITY URLOPOWE" (PRAC_X_I INTEGER, ROK INTEGER, R_DNIA INTEGER, GODZINY INTEGER);
INSERT INTO "LIMITY URLOPOWE" SELECT p.X_I, y.column1, r.column1, r.column2 FROM PRACOWNICY p,
  (VALUES (2025), (2026), (2027), (2028), (2029), (2030)) y, (VALUES (0, 208), (1, 16), (2, 16), (3, 0)) r;

CREATE TABLE "DANE PERSONALNE" (PRAC_X_I INTEGER, Plec INTEGER, Drugie_imie TEXT, Nazwisko_rodowe TEXT,
  Imie_ojca TEXT, Imie_matki TEXT, Nazwisko_rodowe_matki TEXT, Data_urodzenia REAL, Miejsce_urodzenia TEXT,
  NIP TEXT, PESEL TEXT, Seria_i_nr_DO TEXT, Organ_wydajacy_DO TEXT, Paszport TEXT, Narodowosc TEXT,
  Obywatelstwo TEXT, Stan_cywilny INTEGER, Cudzoziemiec INTEGER, NrDokNIP TEXT, RodzajDok INTEGER, Uwagi TEXT,
  ZgodaPrzetwDanych INTEGER, ZgodaPrzetwDanychMarket INTEGER, Data_wyd_DO REAL, Data_wazn_DO REAL,
  Data_wyd_P REAL, Data_wazn_p REAL);
INSERT INTO "DANE PERSONALNE" VALUES
  (1, 1, 'Adam', 'Kowalski', 'Józef', 'Maria', 'Zielińska', julianday('1944-05-14') - 2415018.5, 'Kraków',
   '1234563218', '44051401359', 'ABC123456', 'Prezydent Miasta Krakowa', '', 'polska', 'polskie', 1, 0,
   'ABC123456', 0, '', 1, 0, julianday('2020-03-02') - 2415018.5, julianday('2030-03-02') - 2415018.5, NULL, NULL),
  (2, 0, '', 'Kwiatkowska', 'Jan', 'Ewa', 'Lis', julianday('2002-07-08') - 2415018.5, 'Gdańsk',
   '', '02070803628', 'DEF654321', 'Prezydent Miasta Gdańska', '', 'polska', 'polskie', 0, 0,
   'DEF654321', 0, '', 1, 1, NULL, NULL, NULL, NULL),
  (3, 0, 'Maria', 'Nowak', 'Piotr', 'Zofia', 'Wrona', julianday('1990-09-05') - 2415018.5, 'Poznań',
   '', '90090515836', '', '', '', 'polska', 'polskie', 0, 0, '', 0, '', 0, 0, NULL, NULL, NULL, NULL),
  (4, 1, '', 'Wiśniewski', 'Adam', 'Anna', 'Mazur', julianday('1975-12-11') - 2415018.5, 'Łódź',
   '', '75121109879', '', '', '', 'polska', 'polskie', 1, 0, '', 0, '', 1, 0, NULL, NULL, NULL, NULL);

-- Option lists: one row an item, in the order of their codes.
CREATE TABLE SLOWNIKI (TABELA TEXT, POLE TEXT, POZYCJE TEXT);
INSERT INTO SLOWNIKI VALUES ('DANE PERSONALNE', 'Plec', 'kobieta'), ('DANE PERSONALNE', 'Plec', 'mężczyzna'),
  ('DANE PERSONALNE', 'Stan_cywilny', 'panna/kawaler'), ('DANE PERSONALNE', 'Stan_cywilny', 'mężatka/żonaty'),
  ('DANE PERSONALNE', 'Stan_cywilny', 'wdowa/wdowiec'), ('DANE PERSONALNE', 'Stan_cywilny', 'rozwiedziona/rozwiedziony'),
  ('DANE PERSONALNE', 'Cudzoziemiec', 'nie'), ('DANE PERSONALNE', 'Cudzoziemiec', 'tak'),
  ('DANE PERSONALNE', 'RodzajDok', 'dowód osobisty'), ('DANE PERSONALNE', 'RodzajDok', 'paszport');

CREATE TABLE "KARTA PRACY" (X_I INTEGER PRIMARY KEY, PRAC_X_I INTEGER, ROK INTEGER, MIESIAC INTEGER, KALENDARZ TEXT, GODZ_PLAN INTEGER);
CREATE TABLE "DNI KARTY PRACY" (X_I_KARTY INTEGER, DZIEN INTEGER, TRYB INTEGER, CO INTEGER, WARTOSC INTEGER);
CREATE TABLE "EWIDENCJA CZASU PRACY" (X_I INTEGER PRIMARY KEY, X_I_KARTY INTEGER, DZIEN INTEGER, GFWE REAL, GFWY REAL,
  RODZAJ INTEGER, REJESTR INTEGER, NR_CZYTNIKA TEXT);
CREATE TABLE "HARMONOGRAM CZASU PRACY" (PRAC_X_I INTEGER, NAZWA TEXT);
INSERT INTO "HARMONOGRAM CZASU PRACY" SELECT X_I, 'Jednozmianowy 8-16' FROM PRACOWNICY;

CREATE TABLE "UMOWY ZLECENIA" (X_I INTEGER PRIMARY KEY, PRAC_X_I INTEGER, Numer TEXT, Data_zawarcia_umowy REAL,
  Data_rozpoczecia_pracy REAL, Data_zakonczenia_pracy REAL, Wg_kwoty INTEGER, Kwota REAL, Tresc TEXT);
INSERT INTO "UMOWY ZLECENIA" VALUES (1, 1, 'UZ/1/2026', julianday('2026-01-05') - 2415018.5,
  julianday('2026-01-07') - 2415018.5, julianday('2026-03-31') - 2415018.5, 0, 1500, 'Przegląd instalacji');
CREATE TABLE "RATY DO UMOWY ZLECENIA" (X_I INTEGER PRIMARY KEY, FIRMA_X_I INTEGER, UMOWA_X_I INTEGER, Ile REAL, Tag INTEGER);
INSERT INTO "RATY DO UMOWY ZLECENIA" VALUES (1, 1, 1, 750, 1001);
