Imports hvwAllgError
Imports quariRa.Convert
Imports System.Data
Imports System.Data.SqlClient


''' <summary>
''' Basisschnittstelle.
''' </summary>
Public Interface IAllgBuchung

    ''' <summary>
    ''' Get the value indicating what kind of a business object
    ''' is to be instaniated when selected, based on 
    ''' 1) the invoice, 2) the BuchungsKZ. Hence, the class
    ''' BuchungsKZ is needed such that the correct object is called.
    ''' 1 - Einzelbuchung Sachkonto
    ''' 3 - Bestandnehmerbuchung
    ''' 4 - Kreditorenbuchung
    ''' 5 - Kreditorenkonto Gegenbuchung
    ''' 6 - HE-Konto Einzelbuchung
    ''' 7 - Debitorenkonto Einzelbuchung 
    ''' </summary>
    ReadOnly Property Art() As BuchungsKennzeichen

    ReadOnly Property IdentityText As String

    Property BuchungsTable() As DataTable

    Function ErstelleSammelbuchung() As ISammelBuchung

    ''' <summary>
    ''' Erstellt einen Buchungssatz für die Datenbank anhand der im gegebenen
    ''' Buchungskopf enthaltenen Buchungen.
    ''' </summary>
    Function ErstelleBuchungsDatensatz(buchung As Buchung) As Boolean

End Interface

''' <summary>
''' Schnittstelle für die Erstellung von Einzelbuchungen.
''' </summary>
Public Interface IEinzelBuchung

    ''' <summary>
    ''' Gives the position of this posting type in the single-posting combo box. This interface
    ''' does not inherit IAllgBuchung, so an implementer has to declare both.
    ''' </summary>
    ReadOnly Property ArtLautComboIndex() As EinzelBuchungsArtInComboBox

End Interface

''' <summary>
''' Schnittstelle für die Erstellung einer jeden möglichen Gegenbuchung.
''' </summary>
Public Interface IGegenBuchung

    ''' <summary>
    ''' Gives the position in the counter-posting combo box, which has no Bestandnehmer entry.
    ''' </summary>
    ReadOnly Property ArtLautComboIndex() As GegenBuchungsArtInComboBox

    ''' <summary>
    ''' Returned as Object() so the result can be passed directly to a combo box item
    ''' collection's AddRange.
    ''' </summary>
    Function GetEinzelbuchungsArten() As Object()

End Interface ' IGegenbuchung
