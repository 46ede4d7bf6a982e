' Stand-in for the maker's web controls (TTtext, TTDateWeb): plain TextBox controls with the
' members the pages call.
Imports System.Globalization

Namespace TTtext.FRW
    ''' <summary>Text box of the framework; NumericValue is the number its text holds.</summary>
    Public Class TTtext
        Inherits System.Web.UI.WebControls.TextBox

        Public Property NumericValue() As Double
            Get
                Dim dblValue As Double
                If Double.TryParse(Text.Replace(",", ""), NumberStyles.Any, CultureInfo.InvariantCulture, dblValue) Then Return dblValue
                Return 0
            End Get
            Set(ByVal Value As Double)
                Text = Value.ToString(CultureInfo.InvariantCulture)
            End Set
        End Property
    End Class
End Namespace

Namespace TTDateWeb.TTControl
    ''' <summary>Date box of the framework: a text box that holds the date as text.</summary>
    Public Class TTDateWeb
        Inherits System.Web.UI.WebControls.TextBox

        ''' <summary>The date input renders as "ID_TEXT", the id the scripts of the pages address.</summary>
        Public Overrides ReadOnly Property ClientID() As String
            Get
                Return MyBase.ClientID & "_TEXT"
            End Get
        End Property
    End Class
End Namespace
