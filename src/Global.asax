<%@ Application Language="vb" Codebehind="global.asax.vb" Inherits="xvldemo.Global" %>
