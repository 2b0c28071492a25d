-- Schema of the document-management library on PostgreSQL. The column names are those that the
-- business layer reads (edokamesasge spelled as read).

CREATE TABLE klassifizierung (
    klassenid serial PRIMARY KEY,
    bezeichnung text,
    beschreibung text,
    aktiv boolean,
    mandantnr integer,
    ersteller integer,
    erstellt_am timestamp,
    mutiert_am timestamp,
    mutierer integer,
    zwingendteam boolean,
    zwingendfunktion boolean
);

CREATE TABLE mitarbeiter (
    mitarbeiternr serial PRIMARY KEY,
    vorname text,
    name text,
    kurzzeichen text,
    anrede text,
    tgnummer text,
    email text,
    fax text,
    telefon text,
    unterschrift_text text,
    sprache integer,
    fuermandant integer,
    showtip boolean,
    partnernr integer,
    mandantnr integer,
    aktiv boolean,
    erstellt_am timestamp,
    mutiert_am timestamp,
    mutierer integer,
    mailempfang boolean,
    edokamesasge boolean,
    funktion text,
    maildirektversenden boolean,
    rang text,
    maildokumentrueckgang boolean,
    klassifizierung integer,
    edoka_mail boolean,
    journalisierung boolean,
    gebmeldung boolean,
    mail_1 text
);

CREATE TABLE team (
    teamnr serial PRIMARY KEY,
    bezeichnung text,
    kostenstellenr integer,
    mandantnr integer,
    aktiv boolean,
    erstellt_am timestamp,
    mutiert_am timestamp,
    mutierer integer
);

CREATE TABLE team_mitarbeiter (
    teammitarbeiternr serial PRIMARY KEY,
    teamnr integer,
    mitarbeiternr integer,
    anteil integer,
    mandantnr integer,
    aktiv boolean,
    erstellt_am timestamp,
    mutiert_am timestamp,
    mutierer integer
);

CREATE TABLE funktionsgruppe (
    funktionsgruppenr serial PRIMARY KEY,
    bezeichnung text,
    beschreibung text,
    zugehoerigkeit text,
    mandantnr integer,
    aktiv boolean
);

CREATE TABLE mitarbeiter_funktionsgruppe (
    mitarbeiter_funktionsgruppenr serial PRIMARY KEY,
    mitarbeiternr integer,
    funktionsgruppenr integer,
    aktiv boolean,
    erstellt_am timestamp,
    mutiert_am timestamp,
    mutierer integer
);

CREATE TABLE profil (
    profilnr serial PRIMARY KEY,
    mitarbeiternr integer,
    standard boolean,
    erstellt_am timestamp,
    mutiert_am timestamp,
    mutierer integer
);

CREATE TABLE meldungstext (
    meldungstextnr integer PRIMARY KEY,
    sprache integer,
    inhalt text,
    beschreibung text,
    aktiv boolean,
    erstellt_am timestamp,
    mutiert_am timestamp,
    mutierer integer,
    mandantnr integer
);

CREATE TABLE parameter (
    parameterid serial PRIMARY KEY,
    benutzernr integer,
    name text,
    wert text,
    datentyp integer,
    beschreibung text,
    aktiv boolean,
    mutiererid integer,
    mutiertam timestamp
);

CREATE TABLE spalten (
    spaltennr serial PRIMARY KEY,
    tabelle text,
    spalte text,
    tabellenspalte text,
    alshacken boolean,
    breite integer,
    reihenfolge integer
);

CREATE TABLE office_vorlage (
    office_vorlagenr serial PRIMARY KEY,
    bezeichnung text,
    beschreibung text,
    vorlageid integer,
    vorlagename text,
    prefix_dokumentname text,
    idv_vorlage boolean,
    idv_id text,
    office_vorlage text,
    absender_ersteller boolean,
    idv_nativ boolean,
    dokument_geschuetzt boolean,
    kopfzeile_generieren boolean,
    klassifizierung integer,
    bcpt integer,
    bcpl integer,
    bcw integer,
    bch integer,
    bhorizontal integer,
    mandantnr integer,
    aktiv boolean,
    erstellt_am timestamp,
    mutiert_am timestamp,
    mutierer integer,
    anwendungnr integer,
    owner integer
);

CREATE TABLE dokumenttyp (
    dokumenttypnr serial PRIMARY KEY,
    bezeichnung text,
    beschreibung text,
    zu_vercolden boolean,
    zu_retournieren boolean,
    eingang_ersetzt_ausgang boolean,
    wird_importiert boolean,
    anzahl_tage integer,
    dbearbeitungszeit integer,
    tage_mutation integer,
    partnersaldierung_statusalt boolean,
    wird_nicht_geloescht boolean,
    vertrauliches_dokument boolean,
    unterschrift_links boolean,
    unterschrift_rechts boolean,
    monate_bis_zur_archivierung integer,
    aufbewahrungsfrist_elektronisch integer,
    aufbewahrungsfrist_physisch integer,
    mandantnr integer,
    aktiv boolean,
    erstellt_am timestamp,
    mutiert_am timestamp,
    mutierer integer,
    office_vorlagenr integer,
    dokumentart_kundendossier integer,
    dokumentart_neuerstellung integer,
    dokumentart_retournierung integer,
    dokumentart_coldausgang integer,
    dokumentart_coldeingang integer,
    dokumentart_host integer,
    dokumentart_weitere integer,
    dokumentart_nativ integer,
    prozessnr integer,
    prozessnr1 integer,
    amsdokument boolean,
    hostdokument boolean,
    hostdokumenttyp text,
    cold_folder integer,
    physisches_archiv integer,
    dokumentstatus integer,
    dokument_wird_erstellt boolean,
    dokument_wird_retourniert boolean,
    cold_ersetzen boolean,
    email_versand boolean,
    funktionen_zuweisen boolean,
    dokumentstatus_barcode integer,
    nurnative boolean,
    owner integer,
    vertrag boolean,
    objektbezeichnungnr integer,
    bedingtretournierbar boolean,
    doktypbedingteretournierung integer,
    tagebisvernichtungbedingteretournierung integer,
    anzeigezurdokumenterstellung boolean,
    kundendokument boolean,
    sb boolean,
    sbimport boolean,
    sbedituser boolean,
    sbnur boolean,
    bezeichnungmut boolean,
    istfarbigarchiviert boolean
);

-- The message texts that the business layer shows; {0} takes the classification's name.
INSERT INTO meldungstext (meldungstextnr, sprache, inhalt, beschreibung, aktiv, erstellt_am, mutiert_am, mutierer, mandantnr) VALUES
    (310, 1, 'Der Klassifizierung {0} muss mindestens ein Team zugewiesen sein.', 'Team ist Pflicht', true, now(), now(), 0, 0),
    (311, 1, 'Der Klassifizierung {0} muss mindestens eine Funktionsgruppe zugewiesen sein.', 'Funktionsgruppe ist Pflicht', true, now(), now(), 0, 0),
    (317, 1, 'Bei der Klassifizierung {0} dürfen keine Teams zugewiesen werden.', 'Keine Teams erlaubt', true, now(), now(), 0, 0),
    (318, 1, 'Bei der Klassifizierung {0} dürfen keine Funktionsgruppen zugewiesen werden.', 'Keine Funktionsgruppen erlaubt', true, now(), now(), 0, 0),
    (40000, 1, 'Fehler beim Speichern.', 'Speichern fehlgeschlagen', true, now(), now(), 0, 0);
