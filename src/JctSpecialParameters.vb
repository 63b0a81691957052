Option Strict Off
Option Explicit On

Friend Class JctSpecialParameters
End Class
