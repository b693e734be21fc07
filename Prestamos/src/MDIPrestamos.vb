Imports System.Data.SqlClient
Namespace Prestamos
Partial Public Class MDIPrestamos
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Every field in this class is declared Friend, so any code in the same assembly can read or
    ''' replace it. Search the whole project before renaming or removing one.
    ''' </summary>
    Friend WithEvents MenuItem139 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This block of MenuItem fields sits outside the designer region but is an ordinary part of
    ''' the class. A Region directive only folds text in the editor and does not change compilation,
    ''' scope or access.
    ''' </summary>
    Friend WithEvents MenuItem133 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem132 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem131 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem161 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem160 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem159 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem158 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem157 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem144 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Declaration order among these fields has no effect on the menu. An item's place comes from
    ''' the MenuItems collection it belongs to and its Index, so moving these lines changes nothing
    ''' the user sees.
    ''' </summary>
    Friend WithEvents MenuItem127 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem142 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem141 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem140 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem137 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem156 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem155 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem154 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem153 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem152 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Setting a MenuItem's Text to "-" turns it into a separator line, which shows no caption and
    ''' cannot be clicked.
    ''' </summary>
    Friend WithEvents MenuItem151 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem150 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem143 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem128 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem148 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Each WithEvents field is read and written through a compiler-generated property. Assigning a
    ''' new MenuItem moves every Handles-bound handler to the new instance, and assigning Nothing
    ''' detaches them without disposing the old item.
    ''' </summary>
    Friend WithEvents MenuItem149 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem147 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem146 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem145 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem138 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem130 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem129 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem136 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem135 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem134 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A MenuItem can sit in only one menu at a time, so one field cannot fill two places. A second
    ''' entry needs its own item, for example from CloneMenu.
    ''' </summary>
    Friend WithEvents MenuItem123 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem126 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem125 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem124 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem163 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem122 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem164 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem165 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem166 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem167 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The user cannot pick an item whose Enabled or Visible is False, so either property blocks
    ''' its command from the menu without unbinding any handler.
    ''' </summary>
    Friend WithEvents MenuItem168 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem169 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem170 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem171 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem172 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem173 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem174 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem175 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Checked only draws a mark and is not toggled by clicking. Any on/off state shown this way
    ''' must be set in code.
    ''' </summary>
    Friend WithEvents MenuItem121 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem176 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem177 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem178 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem179 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem180 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem181 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem182 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem183 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Shortcut key on an enabled item raises its Click even while its parent menu is closed.
    ''' ShowShortcut only controls whether the key is displayed beside the caption.
    ''' </summary>
    Friend WithEvents MenuItem184 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem185 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem187 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem188 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem120 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem189 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem190 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem186 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem191 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem49 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' None of these declarations creates an item. Each field stays Nothing until assigned, and
    ''' using it before then throws NullReferenceException.
    ''' </summary>
    Friend WithEvents MenuItem192 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' WithEvents lets this notifier's events be bound with Handles like the menu items. Removing
    ''' the field also removes any handler bound to it.
    ''' </summary>
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Code inside this region is regenerated by the Windows Forms designer whenever the form is
    ''' edited visually, so hand edits made here can be lost.
    ''' </summary>
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' In an MDI parent, a top-level item whose MdiList is True gets a list of the open child
    ''' windows appended to its submenu.
    ''' </summary>
    Friend WithEvents MenuConfiguracion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuMadre As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEmp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem119 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEmpresa As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSalir As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' An ampersand in an item's Text makes the following letter its access key, and a literal
    ''' ampersand must be written as two.
    ''' </summary>
    Friend WithEvents MenuArchivos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuMovimientos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuProcesos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInformes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVentana As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCerrar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOrganizar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCascada As System.Windows.Forms.MenuItem
    Friend WithEvents MenuMosaico As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Each item's MergeType decides how a child form's menu combines with this one. Add keeps both
    ''' items, Replace swaps items with equal MergeOrder, Remove drops the item, and MergeItems
    ''' folds their submenus together.
    ''' </summary>
    Friend WithEvents MenuItem118 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHorizontal As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVertical As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAyuda As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAcercaDe As System.Windows.Forms.MenuItem
    Friend WithEvents MenuContenido As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Merged items are sorted by MergeOrder, so a child item with a lower number appears before an
    ''' item of this form with a higher one.
    ''' </summary>
    Friend WithEvents MenuMonedas As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A MainMenu shows only while it is assigned to the form's Menu property. In an MDI parent,
    ''' child-window menus merge into it, so item merge settings affect what the user sees when a
    ''' child is active.
    ''' </summary>
    Friend WithEvents MenuPrincipalSueldos As System.Windows.Forms.MainMenu
    Friend WithEvents MenuSueldos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' When OwnerDraw is True an item paints nothing itself. It relies on MeasureItem and DrawItem
    ''' handlers to size and draw it.
    ''' </summary>
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Images are referenced by index or key. Reordering or removing entries changes which image
    ''' any consumer of this list shows.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' A parent item raises Popup just before its submenu opens. That is the point where its
    ''' children can be enabled, checked or hidden for the current state.
    ''' </summary>
    Friend WithEvents MenuItem117 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Like the labels, this bar belongs to the UI thread. Setting Value outside Minimum..Maximum
    ''' throws ArgumentOutOfRangeException rather than clamping.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Setting Break or BarBreak on an item starts a new column in its submenu, and BarBreak also
    ''' draws a vertical line between the columns.
    ''' </summary>
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem116 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuModulos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Setting Index moves an item within its parent's collection, and the items after it shift by
    ''' one position.
    ''' </summary>
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem115 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem45 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem43 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem48 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem52 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem53 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem56 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem55 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem57 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem59 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem114 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem51 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem60 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem62 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' One Handles clause may list several items, and one item may be named by several handlers.
    ''' Search every Handles clause that names a field before changing or removing it.
    ''' </summary>
    Friend WithEvents MenuItem61 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem63 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem67 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem68 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem69 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem70 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem71 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem72 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem73 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem74 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem50 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem64 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem75 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem76 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem66 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem113 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem65 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Child forms are drawn inside the MDI client area. A panel laid over that area hides any part
    ''' of a child beneath it, unless the panel is docked to an edge, which shrinks the area
    ''' instead.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Label cannot take focus, so it never receives keyboard input. Each assignment to Text
    ''' replaces the whole caption.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Assigning Nothing to a Label's Text leaves it showing empty instead of throwing.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MenuItem54 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This field is Private and has no WithEvents, unlike its neighbours. Only this class, in any
    ''' of its parts, can use it, and no Handles clause can bind to it.
    ''' </summary>
    Private sentFuncion As Funcion.Funcion
    ''' <summary>
    ''' When two panels dock to the same edge, their z-order decides which sits nearer that edge.
    ''' Changing the order they hold in the form's Controls collection can swap them.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem77 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem78 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem112 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem162 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem79 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem80 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread. Its handler can touch Label1..Label3 and
    ''' ProgressBar1 directly without Invoke, but a slow handler freezes the whole shell while it
    ''' runs. Ticks do not overlap, because each waits for the message loop.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MenuItem81 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem82 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A label repaints only when the message loop runs. Text set repeatedly inside a long loop on
    ''' the UI thread stays unseen until the loop ends, unless Refresh is called.
    ''' </summary>
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MenuItem83 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem84 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem58 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem85 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem86 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem111 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem88 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem89 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Click handler receives the MenuItem as sender. A handler shared by several items can tell
    ''' them apart by comparing sender with these fields.
    ''' </summary>
    Friend WithEvents MenuItem90 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem87 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem91 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem92 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem93 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem94 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem95 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem96 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem97 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' PerformClick raises Click from code as though the user had picked the item, so the same
    ''' handlers run.
    ''' </summary>
    Friend WithEvents MenuItem110 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem98 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem99 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem100 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem101 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem102 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem103 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem104 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem105 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem106 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem107 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem108 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Handles clause needs a matching WithEvents field in the class, so removing a field here
    ''' while any handler still names it stops compilation.
    ''' </summary>
    Friend WithEvents MenuItem109 As System.Windows.Forms.MenuItem
#End Region

End Class
End Namespace
