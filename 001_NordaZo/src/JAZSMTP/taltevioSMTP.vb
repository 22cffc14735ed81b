' Holds the recipients and file attachments for an outgoing message as small in-memory
' collections. Recipient pairs an address with a display name. Recipients and Attachments each
' wrap an ArrayList and support For Each through a private enumerator that steps through that list
' by index. Each enumerator is given the collection's own list rather than a copy, so items added
' or removed during a loop show up in that loop.
Imports System.Net.Sockets
Imports System.Security.Cryptography

Namespace JAZSMTP
Public Class Recipient

    ''' <summary>
    ''' Both fields start as empty strings, but the constructor always overwrites them, so a Nothing
    ''' argument is stored as Nothing.
    ''' </summary>
    Private mvarEMail As String = ""
    Private mvarName As String = ""

    Public Sub New(ByVal EMailAddress As String, ByVal RecipientName As String)
        mvarEMail = EMailAddress
        mvarName = RecipientName
    End Sub

    Public Property EMailAddress() As String
        Get
            EMailAddress = mvarEMail
        End Get
        Set(ByVal Value As String)
            mvarEMail = Value
        End Set
    End Property

    Public Property RecipientName() As String
        Get
            RecipientName = mvarName
        End Get
        Set(ByVal Value As String)
            mvarName = Value
        End Set
    End Property

End Class


Public Class Recipients
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Created in the constructor and passed by reference to every enumerator this collection hands
    ''' out.
    ''' </summary>
    Private mvarRecipients As ArrayList

    Public Sub New()
        mvarRecipients = New ArrayList
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Count = mvarRecipients.Count
        End Get
    End Property

    Public Sub AddRecipient(ByVal Recip As Recipient)
        mvarRecipients.Add(Recip)
    End Sub

    ''' <summary>
    ''' ArrayList.Remove matches with Equals, and Recipient does not override it here, so only that
    ''' exact instance is removed. An instance that is not in the list is ignored.
    ''' </summary>
    Public Sub RemoveRecipient(ByVal Recip As Recipient)
        mvarRecipients.Remove(Recip)
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Each call builds a fresh enumerator at position -1, so nested or repeated For Each loops
        ' do not share a position.
        Return New RecipientEnumerator(mvarRecipients)
    End Function

    Private Class RecipientEnumerator
        Implements System.Collections.IEnumerator

        Private mvarRecipients As ArrayList
        ''' <summary>
        ''' -1 means "before the first element", so the first MoveNext lands on index 0.
        ''' </summary>
        Private mvarPosition As Integer = -1

        Public Sub New(ByVal Recip As ArrayList)
            mvarRecipients = Recip
        End Sub

        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                ' Reading this before the first MoveNext, or after MoveNext has returned False,
                ' indexes outside the list and makes ArrayList throw.
                Return mvarRecipients.Item(mvarPosition)
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            mvarPosition += 1

            ' With two items, successive calls move to positions 0 and 1 and return True, then to
            ' 2 and return False. Later calls keep incrementing and keep returning False.
            If mvarPosition >= mvarRecipients.Count Then
                Return False
            End If

            Return True
        End Function

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            mvarPosition = -1
        End Sub

    End Class

End Class


Public Class Attachments
    Implements System.Collections.IEnumerable

    Private mvarAttachments As ArrayList

    Public Sub New()
        mvarAttachments = New ArrayList
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Count = mvarAttachments.Count
        End Get
    End Property

    Public Sub AddAttachment(ByVal Attach As String)
        mvarAttachments.Add(Attach)
    End Sub

    ''' <summary>
    ''' Strings compare by value, so this removes the first entry equal to the given path, if there
    ''' is one.
    ''' </summary>
    Public Sub RemovemAttachment(ByVal Attach As String)
        mvarAttachments.Remove(Attach)
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return New AttachmentEnumerator(mvarAttachments)
    End Function

    Private Class AttachmentEnumerator
        Implements System.Collections.IEnumerator

        Private mvarAttachments As ArrayList
        Private mvarPosition As Integer = -1

        Public Sub New(ByVal Attach As ArrayList)
            mvarAttachments = Attach
        End Sub

        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                Return mvarAttachments.Item(mvarPosition)
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            mvarPosition += 1

            If mvarPosition >= mvarAttachments.Count Then
                Return False
            End If

            Return True
        End Function

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            mvarPosition = -1
        End Sub

    End Class

End Class
End Namespace
