' Models one node in a tree of rights categories, with a name, child categories and rights
' (clsRecht), each keyed by name. The child categories and the rights live in sorted dictionaries
' that are created only on the first add. The Friend add methods build the tree from inside the
' assembly and refuse duplicate names. The public properties read the tree back as key-ordered
' arrays or by name lookup.
Option Explicit On
Option Infer Off
Option Strict On

Namespace Datenobjekte
    ''' <summary>
    ''' The attribute names Unterkategorien as the default member, so callers that honour
    ''' DefaultMemberAttribute can reach the name-indexed overload like an indexer.
    ''' </summary>
    <System.Reflection.DefaultMember("Unterkategorien")>
    Public Class clsRechteKategorie

#Region "Membervariablen, Konstruktor"
        ''' <summary>
        ''' Both dictionaries stay Nothing until the first add, so once created they are never
        ''' empty; keys are ordered by the default string comparer.
        ''' </summary>
        Private myDictUKategorien As SortedDictionary(Of String, clsRechteKategorie)
        Private myDictRechte As SortedDictionary(Of String, clsRecht)
        Private myName As String

        Friend Sub New()
        End Sub

        Friend Sub New(ByVal Name As String)
            Me.New()
            myName = Name
        End Sub
#End Region

#Region "Properties"
        Public Property Name() As String
            Get
                Return myName
            End Get
            Set(ByVal value As String)
                myName = value
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing, not an empty array, when no child was ever added; otherwise a new array
        ''' in key order, so children added as "B" then "A" come back as A, B.
        ''' </summary>
        Public ReadOnly Property Unterkategorien() As clsRechteKategorie()
            Get
                If myDictUKategorien Is Nothing Then
                    Return Nothing
                Else

                    ' Umwandeln zu Array
                    Dim myUK(myDictUKategorien.Count - 1) As clsRechteKategorie
                    myDictUKategorien.Values.CopyTo(myUK, 0)
                    Return myUK
                End If
            End Get
        End Property

        ''' <summary>
        ''' Unlike Rechte(name), a node with no children throws DataException here instead of
        ''' returning Nothing; an unknown name throws ArgumentException.
        ''' </summary>
        Public ReadOnly Property Unterkategorien(ByVal Kategorie As String) As clsRechteKategorie
            Get
                If myDictUKategorien Is Nothing Then
                    Throw New DataException(String.Format(My.Resources.txtNachrichten.Fehler_RechteUnterkategorie, Name))
                ElseIf Not myDictUKategorien.ContainsKey(Kategorie) Then
                    Throw New ArgumentException(String.Format(My.Resources.txtNachrichten.Fehler_RechteKatNichtVorhanden, Kategorie))
                End If
                Return myDictUKategorien(Kategorie)
            End Get
        End Property

        Public ReadOnly Property Rechte() As clsRecht()
            Get
                If myDictRechte Is Nothing Then
                    Return Nothing
                Else

                    ' Umwandeln zu Array
                    Dim myR(myDictRechte.Count - 1) As clsRecht
                    myDictRechte.Values.CopyTo(myR, 0)
                    Return myR
                End If
            End Get
        End Property

        ''' <summary>
        ''' With no rights at all this yields Nothing, but an unknown name on a filled node throws.
        ''' </summary>
        Public ReadOnly Property Rechte(ByVal Rechtname As String) As clsRecht
            Get
                If myDictRechte Is Nothing Then
                    Return Nothing
                ElseIf Not myDictRechte.ContainsKey(Rechtname) Then
                    Throw New ArgumentException(String.Format(My.Resources.txtNachrichten.Fehler_RechtNichtVorhanden, Rechtname))
                Else
                    Return myDictRechte(Rechtname)
                End If
            End Get
        End Property
#End Region

#Region "Methoden"
        ''' <summary>
        ''' The key is the child's Name at insertion time; renaming it later through Name leaves the
        ''' old key in place, and a duplicate name returns False without replacing the existing
        ''' child.
        ''' </summary>
        Friend Function addUnterkategorie(ByVal objUnterkategorie As clsRechteKategorie) As Boolean
            If myDictUKategorien Is Nothing Then
                myDictUKategorien = New SortedDictionary(Of String, clsRechteKategorie)
            End If
            If myDictUKategorien.ContainsKey(objUnterkategorie.Name) Then
                Return False
            Else
                myDictUKategorien.Add(objUnterkategorie.Name, objUnterkategorie)
                Return True
            End If
        End Function

        ''' <summary>
        ''' The first right added under a given name is kept; later ones with the same Name are
        ''' rejected with False.
        ''' </summary>
        Friend Function addRechteGruppe(ByVal objRechtegruppe As clsRecht) As Boolean
            If myDictRechte Is Nothing Then
                myDictRechte = New SortedDictionary(Of String, clsRecht)
            End If
            If myDictRechte.ContainsKey(objRechtegruppe.Name) Then
                Return False
            Else
                myDictRechte.Add(objRechtegruppe.Name, objRechtegruppe)
                Return True
            End If
        End Function
#End Region
    End Class
End Namespace
