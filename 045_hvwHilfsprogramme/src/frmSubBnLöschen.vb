Imports hvwAuswahlhilfen

''' <summary>
''' Löschen eines Sub-Bestandnehmers (Objekt-, Bestandseinheits- und Sub-Bestandnehmernummer) mit seinen Daten.
''' </summary>
Public Class frmSubBnLöschen
    Inherits frmBnLöschen

    ''' <summary>
    ''' With this prefix, LadeBestandnehmer reads SubBnName, SubBnObjNr, SubBnBeNr and SubBnSubBnNr.
    ''' </summary>
    Protected Overrides ReadOnly Property Präfix As String = "SubBn"

    Protected Overrides ReadOnly Property WarnungsHinweis As String
        Get
            Return "W A R N U N G:" & vbCrLf & vbCrLf &
                   "Mit dieser Auswahl löschen und entfernen Sie unwiderruflich einen Sub-Bestandnehmer" & vbCrLf &
                   "inklusive aller untergeordneten Daten wie Bankverbindung, Vorschreibungen, Buchungen und Salden."
        End Get
    End Property

    ''' <summary>
    ''' This table is the one both the name lookup and the base delete logic use.
    ''' </summary>
    Protected Overrides ReadOnly Property TableName As String
        Get
            Return "SubBestandnehmerDaten"
        End Get
    End Property

    ''' <summary>
    ''' The sub-Bestandnehmer number from the dialog is written into inpBnNr, which holds the sub
    ''' number on this form.
    ''' </summary>
    Protected Overrides Sub Auswahlhilfe()
        Using auswahl As New frmSubBn
            auswahl.init(Info, True, 0, 0)
            auswahl.ShowDialog()
            If auswahl.ausgewählteObjNummer > 0 Then Übernehmen(auswahl.ausgewählteObjNummer, auswahl.ausgewählteBeNummer, auswahl.ausgewählteSubBnNummer)
        End Using
    End Sub

    Protected Overrides Sub SetDatenObjekt()
        ' The value is stored through the DatenObjekt setter because _datenObjekt is private to
        ' frmBnLöschen.
        DatenObjekt = New SubBestandnehmer(CInt(inpObjNr.Text), CInt(inpBeNr.Text), CInt(inpBnNr.Text))
    End Sub
End Class
