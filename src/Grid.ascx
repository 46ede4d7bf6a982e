<%@ Control Inherits="WELNONO.Grid" %>
