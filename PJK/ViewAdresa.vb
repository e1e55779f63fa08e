''' <summary>
''' Okno adres; program ho zatím jen deklaruje a nic v něm neukazuje.
''' </summary>
Public Class ViewAdresa
    Inherits Form
End Class
