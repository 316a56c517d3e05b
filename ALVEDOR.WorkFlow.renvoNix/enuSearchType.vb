' Search modes, with ID aliasing SearchArray and Name aliasing SearchDatabase.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Enum enuSearchType
    SearchDatabase = 0
    SearchArray = 1
    ID = SearchArray
    Name = SearchDatabase
End Enum
