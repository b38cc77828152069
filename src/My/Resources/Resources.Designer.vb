Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Wollen Sie vor der Konvertierung eine neue Datensicherung
        '''  erstellen? ähnelt.
        '''</summary>
        Friend ReadOnly Property Abfrage_Datensicherung() As String
            Get
                Return ResourceManager.GetString("Abfrage_Datensicherung", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Es wurden leere Vertragstexte festgestellt ähnelt. Diese leeren
        '''  Vertragstexte werden blockieren die Konvertierung. Bitte mit dem Update-Programm von 7.7.x auf 7.8
        '''  korrigieren.  ähnelt.
        '''</summary>
        Friend ReadOnly Property Error_VertraegeOhneRechnungstext() As String
            Get
                Return ResourceManager.GetString("Error_VertraegeOhneRechnungstext", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Fehlerfall ähnelt.
        '''</summary>
        Friend ReadOnly Property Text_Fehlerfall() As String
            Get
                Return ResourceManager.GetString("Text_Fehlerfall", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Die Datenbank wurde erfolgreich auf die Version 7.8.8 konvertiert.
        '''  ähnelt.
        '''</summary>
        Friend ReadOnly Property Text_KonvertierungErfolgreichAbgeschlossen() As String
            Get
                Return ResourceManager.GetString("Text_KonvertierungErfolgreichAbgeschlossen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Es wurde keine Datensicherung erstellt. Ein Abbruch der
        '''  Konvertierung kann zu Datenverlust führen. Die Konvertierung wird fortgeführt. ähnelt.
        '''</summary>
        Friend ReadOnly Property Text_KonvertierungOhneDatensicherung() As String
            Get
                Return ResourceManager.GetString("Text_KonvertierungOhneDatensicherung", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Alle vorhandenen erweiterten Verträge werden gelöscht +
        '''  erwerweiterten Vertagsdaten ähnelt.
        '''</summary>
        Friend ReadOnly Property Text_VorhandeneErweiterteVertraegeWerdenGeloescht() As String
            Get
                Return ResourceManager.GetString("Text_VorhandeneErweiterteVertraegeWerdenGeloescht", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Vorhandene Verträge mit Status erweitert werden nicht
        '''  beachtet/konvertiert ähnelt.
        '''</summary>
        Friend ReadOnly Property Text_VorhandeneVertraegeMitStatusErweitertWerdenNichtBeachtet() As String
            Get
                Return ResourceManager.GetString("Text_VorhandeneVertraegeMitStatusErweitertWerdenNichtBeachtet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Achtung! ähnelt.
        '''</summary>
        Friend ReadOnly Property Title_Achtung() As String
            Get
                Return ResourceManager.GetString("Title_Achtung", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Achtung Prüfung auf Datensicherung ähnelt.
        '''</summary>
        Friend ReadOnly Property Title_AchtungPruefungDatensicherung() As String
            Get
                Return ResourceManager.GetString("Title_AchtungPruefungDatensicherung", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Fehler festgestellt ähnelt.
        '''</summary>
        Friend ReadOnly Property Title_FehlerFestgestellt() As String
            Get
                Return ResourceManager.GetString("Title_FehlerFestgestellt", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Keine Datensicherung erstellt ähnelt.
        '''</summary>
        Friend ReadOnly Property Title_KeineDatensicherung() As String
            Get
                Return ResourceManager.GetString("Title_KeineDatensicherung", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
