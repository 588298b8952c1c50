' Declares one public WithEvents DevExpress bar button item per language for the frmAddFileFolder
' form. Because they are WithEvents, any Handles clause in the class can bind to their events.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

  ''' <summary>
  ''' Each field starts as Nothing and needs a BarButtonItem assigned before its properties are read
  ''' or its events can fire; touching it earlier throws NullReferenceException.
  ''' </summary>
  Public WithEvents tbtnFraktur As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnFrench As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnGerman As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnItalian As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnPolish As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnPortuguese As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnSpanish As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnVietnamese As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnTurkish As DevExpress.XtraBars.BarButtonItem

  ''' <summary>
  ''' Because these are WithEvents fields, assigning a new item detaches Handles-clause handlers
  ''' from the old one and attaches them to the new one, so replacing an item keeps its event
  ''' wiring.
  ''' </summary>
  Public WithEvents tbtnArabic As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnBulgarian As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnCatalan As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnChinese_Sim As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnChinese_Tra As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnCroatian As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnCzech As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnDanish_Frak As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnDanish_Stan As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnFinnish As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnGreek As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnHebrew As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnHindi As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnHungarian As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnIndonesian As DevExpress.XtraBars.BarButtonItem

  Public WithEvents tbtnJapanese As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnKorean As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnLatvian As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnLithuanian As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnNorwegian As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnRomanian As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnRussian As DevExpress.XtraBars.BarButtonItem
  Public WithEvents tbtnSerbian As DevExpress.XtraBars.BarButtonItem
  ''' <summary>
  ''' Being Public, these fields can be read or replaced by any code holding the form, and each
  ''' replacement rewires the handlers the same way.
  ''' </summary>
  Public WithEvents tbtnSlovak_Frak As DevExpress.XtraBars.BarButtonItem
End Class
