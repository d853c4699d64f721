' Holds one argument as a name and value pair, storing the name upper-cased and setting a dirty
' flag whenever the name or value is assigned, including at construction.
Namespace ElraVan.Common
    ''' <summary>
    ''' Provides Base Methods for Arguments
    ''' </summary>
    Friend Class Argument
        ''' <summary>
        ''' Both property setters and the constructor set this flag to True, and nothing in this
        ''' class clears it; only a caller assigning Dirty can reset it.
        ''' </summary>
        Private m_blnDirty As Boolean

        Private m_strArgumentName As String
        Property Dirty() As Boolean
            Get
                Return m_blnDirty
            End Get
            Set(ByVal Value As Boolean)
                m_blnDirty = Value
            End Set
        End Property


        Property ArgumentName() As String

            Get
                Return m_strArgumentName
            End Get

            Set(ByVal Value As String)
                ' Upper-casing here matches the constructor, so "path" and "PATH" are stored
                ' identically.
                m_strArgumentName = UCase(Value)
                Dirty = True
            End Set
        End Property

        Private m_strArgumentValue As String

        Property ArgumentValue() As String

            Get
                Return m_strArgumentValue
            End Get

            Set(ByVal Value As String)
                ' Unlike the name, the value keeps its original casing.
                m_strArgumentValue = Value
                Dirty = True
            End Set

        End Property

        Public Sub New(ByVal p_strArgumentName As String, ByVal p_strArgumentValue As String)
            MyBase.New()
            'For All Intents and Purposes, Arguments are Case Insensitive
            m_strArgumentName = UCase(p_strArgumentName)
            m_strArgumentValue = p_strArgumentValue
            'Flag that this Argument has been Set
            Dirty = True
        End Sub

    End Class
End Namespace
