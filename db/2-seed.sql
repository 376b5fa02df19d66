-- A small seed: edit types, two tables' fields, the saveable properties of the designer's
-- control types, a form layout, a legacy form layout, a grid layout and the help texts.

INSERT INTO SystemEditTypes (EditID, EditName) VALUES
 (1, 'TEXT'), (2, 'INTEGER'), (3, 'DECIMAL'), (4, 'BOOLEAN'), (5, 'DATE'), (6, 'TIME'), (7, 'IMAGE');

INSERT INTO SystemTableFields (TbName, FieldName, FieldCaption, FieldWidth, FieldDataType, FieldEditType, FieldVisible, FieldChars, FieldQtScript, FieldDefault, FieldOrdinal) VALUES
 ('Athletes', 'Surname', 'Cognome', 160, 'nvarchar', 'TEXT', 1, 40, '', '', 1),
 ('Athletes', 'FirstName', 'Nome', 120, 'nvarchar', 'TEXT', 1, 30, '', '', 2),
 ('Athletes', 'BirthDate', 'Nato il', 80, 'date', 'DATE', 1, 10, '', '', 3),
 ('Athletes', 'Weight', 'Peso', 60, 'decimal', 'DECIMAL', 1, 6, '', '0', 4),
 ('Athletes', 'Active', 'Attivo', 40, 'bit', 'BOOLEAN', 1, 1, '', 'N', 5),
 ('Athletes', 'Club', 'Società', 100, 'nvarchar', 'TEXT', 1, 20, 'ShowQT "Clubs"', '', 6),
 ('Athletes', 'Photo', 'Foto', 0, 'image', 'IMAGE', 1, 0, '', '', 7),
 ('Athletes', 'StartTime', 'Partenza', 0, 'time', 'TIME', 1, 0, '', '', 8),
 ('Clubs', 'ClubCode', 'Codice', 60, 'nvarchar', 'TEXT', 1, 10, '', '', 1),
 ('Clubs', 'ClubName', 'Società', 200, 'nvarchar', 'TEXT', 1, 60, '', '', 2);

INSERT INTO SystemFormSaveXML (ItemType, ItemProperties) VALUES
 ('DorvadexNavigator', 'Name, Size, LayoutAsPanel'),
 ('TabPage', 'Name, Text, BackColor'),
 ('GroupBox', 'Name, Text, Location, Size, EditInfo'),
 ('Panel', 'Name, Location, Size, BorderStyle'),
 ('Label', 'Name, Text, Location, Size, AutoSize, ForeColor'),
 ('LinkLabel', 'Name, Text, Location, Size, AutoSize'),
 ('DorvadexHeader', 'Name, Text, Location, Size, Dock'),
 ('DorvadexTextBox', 'Name, Text, Location, Size, TabIndex, MaxLength, TextAlign, ReadOnly, Tag, EditInfo'),
 ('CheckBox', 'Name, Text, Location, Size, TabIndex, AutoSize, Checked, CheckValue, EditInfo'),
 ('RadioButton', 'Name, Text, Location, Size, TabIndex, AutoSize, Checked, CheckValue, EditInfo'),
 ('Button', 'Name, Text, Location, Size, TabIndex'),
 ('PictureBox', 'Name, Location, Size, ImageLocation, BackgroundImageLayout'),
 ('DorvadexMonthCalendar', 'Name, Location, TabIndex');

INSERT INTO SystemForms (FormName, DbCustom, FormType) VALUES
 ('ATHLETES', '', 1), ('CLUBS', '', 2), ('ATHLETES_LIST', '', 1);

INSERT INTO SystemTexts (TextLang, TextCode, TextRtf) VALUES
 ('', 'Rtf10', '{\\rtf1\\ansi Form designer: scegliere un elemento dalla casella degli strumenti, trascinarlo sulla pagina e impostarne le propriet\\''e0 a destra.}'),
 ('', 'Rtf11', '{\\rtf1\\ansi Grid designer: agire sull''insieme Columns per disegnare la griglia.}');

INSERT INTO SystemFormLayouts (LayoutID, FormName, DataIndex, DbCustom, LayoutXml) VALUES
 (0, 'ATHLETES', 0, '', '<?xml version="1.0" encoding="utf-8" standalone="yes"?>
<!--DorvadexFormatV2-->
<LAYOUT>
  <TC--0001 TypeName="DorvadexNavigator" Name="tabBack" Size="520, 300" />
  <TP--0002 TypeName="TabPage" Name="Page1" Text="Anagrafica" />
  <OnContainer>
    <GB--0003 TypeName="GroupBox" Name="grpPerson" Text="Persona" Location="8, 8" Size="400, 100" />
    <OnContainer>
      <EL--0004 TypeName="Label" Name="L_Surname" Text="Cognome" Location="10, 24" AutoSize="True" />
      <EL--0005 TypeName="DorvadexTextBox" Name="Surname" Location="120, 20" Size="160, 20" TabIndex="1" MaxLength="40" EditInfo="1|0||" />
      <EL--0006 TypeName="Label" Name="L_Weight" Text="Peso" Location="10, 56" AutoSize="True" />
      <EL--0007 TypeName="DorvadexTextBox" Name="Weight" Location="120, 52" Size="60, 20" TabIndex="2" TextAlign="Right" EditInfo="3|1|0|" />
    </OnContainer>
    <EL--0008 TypeName="CheckBox" Name="Active" Text="Attivo" Location="10, 120" AutoSize="True" TabIndex="3" CheckValue="S|N" EditInfo="4|0|N|" />
    <PN--0009 TypeName="Panel" Name="panNotes" Location="8, 150" Size="400, 60" BorderStyle="FixedSingle" />
    <OnContainer>
      <EL--0010 TypeName="Label" Name="L_Notes" Text="Note" Location="4, 4" AutoSize="True" />
    </OnContainer>
  </OnContainer>
  <TP--0011 TypeName="TabPage" Name="Page2" Text="Foto" />
  <OnContainer>
    <EL--0012 TypeName="PictureBox" Name="Photo" Location="10, 10" Size="120, 120" />
  </OnContainer>
</LAYOUT>'),
 (0, 'CLUBS', 0, '', '<?xml version="1.0" encoding="utf-8"?>
<LAYOUT>
  <TC--0001 TypeName="KryptonNavigator" Name="kryptonNavigator1" Size="500, 260" />
  <TP--0002 TypeName="TabPage" Name="Page1" Text="Società" />
  <OnContainer>
    <GB--0003 TypeName="GroupBox" Name="grpClub" Text="Società" Location="8, 8" Size="380, 90" />
    <OnContainer>
      <EL--0004 TypeName="KryptonLabel" Name="kryptonLabel1" Text="Codice" Location="10, 24" />
      <EL--0005 TypeName="KryptonTextBox" Name="kryptonClubCode" Location="120, 20" Size="80, 20" EditInfo="1|0||" />
    </OnContainer>
  </OnContainer>
</LAYOUT>'),
 (0, 'ATHLETES_LIST', 0, '', '<?xml version="1.0" encoding="utf-8"?>
<Layout>
  <Column Caption="Cognome" DataField="Surname" Width="160" Visible="True" />
  <Column Caption="Nome" DataField="FirstName" Width="120" Visible="True" />
  <Column Caption="Società" DataField="Club" Width="100" Visible="False" />
</Layout>');
