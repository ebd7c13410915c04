Public Class frmEquip
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		
		'Add any initialization after the InitializeComponent() call
	End Sub
	
#End Region 
	
	Public Sub Equip(ByVal Slot As Integer) 'Makes you equip an item
		Dim ItemName As String
		' SelectedIndex is -1 when nothing is picked, so Equip does nothing without a selection.
		If lstWeapons.SelectedIndex = -1 Then Exit Sub 'If nothing's selected, forget it
		' The list is sorted, so its order need not match NotEquippedItems; the item is passed by
		' name, not by index.
		ItemName = lstWeapons.SelectedItem
		You.Equip(ItemName, Slot)
		' Both lists are rebuilt after every change, which also clears the list selection.
		ListUnequipped()
		ListEquipped()
	End Sub
	Public Sub Unequip(ByVal Slot As Integer) 'Makes you unequip an item
		You.Unequip(Slot) ' Unequip it
		ListUnequipped ' Add the newly unequipped item back into the unequipped list
		ListEquipped ' Refresh the equipped items
	End Sub
	
	''' <summary>
	''' This hides Form.Show rather than overriding it, so the refresh only runs when called through
	''' a frmEquip reference.
	''' </summary>
	Public Sub Show() 'Overrides you showing the form
		ListUnequipped()
		ListEquipped()
		Visible = True
	End Sub
	
	Private Sub frmEquip_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
	End Sub
	
	Public Sub ListUnequipped() ' Lists all Items which are owned by you, but unequipped
		Dim i As Integer
		
		lstWeapons.Items.Clear()
		
		For i = 0 To You.NotEquippedItems.Count - 1
			lstWeapons.Items.Add(You.NotEquippedItems.Item(i).Name)
		Next i
	End Sub
	
	''' <summary>
	''' Slot numbers 0 to 4 match the suffix of each port's label and buttons.
	''' </summary>
	Public Sub ListEquipped() ' Displays all equipped items
		lblWeapon0.Text = You.GetWeaponSlotName(0)
		lblWeapon1.Text = You.GetWeaponSlotName(1)
		lblWeapon2.Text = You.GetWeaponSlotName(2)
		lblWeapon3.Text = You.GetWeaponSlotName(3)
		lblWeapon4.Text = You.GetWeaponSlotName(4)
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		' Hidden, not closed, so the same instance can be shown again later.
		Me.Hide()
		myFrmHangar.Show()
	End Sub
	
	Private Sub cmdEquip4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEquip4.Click
		Equip(4)
	End Sub
	
	Private Sub cmdUnequip4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnequip4.Click
		Unequip(4)
	End Sub
	
	Private Sub cmdEquip3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEquip3.Click
		Equip(3)
	End Sub
	
	Private Sub cmdUnequip3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnequip3.Click
		Unequip(3)
	End Sub
	
	Private Sub cmdEquip2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEquip2.Click
		Equip(2)
	End Sub
	
	Private Sub cmdUnequip2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnequip2.Click
		Unequip(2)
	End Sub
	
	Private Sub lblEquip1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblEquip1.Click
		Equip(1)
	End Sub
	
	Private Sub lblUnequip1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblUnequip1.Click
		Unequip(1)
	End Sub
	
	Private Sub cmdEquip0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEquip0.Click
		Equip(0)
	End Sub
	
	Private Sub cmdUnequip0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnequip0.Click
		Unequip(0)
	End Sub
End Class
