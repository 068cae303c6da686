<%@ Page Language="C#" AutoEventWireup="false" Inherits="PrintGradePdf" %>
