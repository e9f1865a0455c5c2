''' <summary>
''' Picks a keywords file for AddScrapeAreasByUserInput and shows how its lines are written.
''' </summary>
Public Class frmAddkeywordsFile
    Inherits System.Windows.Forms.Form
End Class
