<%@ Page Language="C#" AutoEventWireup="false" Inherits="PrintFailPdf" %>
