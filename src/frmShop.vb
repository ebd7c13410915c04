''' <summary>
''' A shop window where the player pages through a fixed list of seventeen items, buying upgrades,
''' consumables and weapons, and selling weapons back. frmShop_Load fills the item array, and the
''' overloaded Show refreshes the money label and jumps back to the first item. The previous and
''' next buttons move a shared index that wraps at both ends, and ShowItem redraws the labels for
''' that index. The Buy/Sell radio buttons change the action button's caption, and cmdAction_Click
''' branches on that caption and then on the item's name, changes the global player object and
''' redraws. Leaving hides the shop and shows the hangar form.
''' </summary>
Public Class frmShop
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One shop entry, priced either by its own fixed Cost or, when Cost is zero, by its linked
    ''' base weapon.
    ''' </summary>
    Public Class CShopItem
        Public Name As String
        Public Description As String
        Public BaseWeapon As CBaseWeapon
        Public Cost As Integer
        ''' <summary>
        ''' A zero Cost means the price comes from the weapon, so such items need a BaseWeapon. For
        ''' example, the Reaver entry (Cost 0) returns BaseWeapon.GetCost, while Repair Armor
        ''' returns its fixed 500.
        ''' </summary>
        Public Function GetCost() As Integer
            If Cost = 0 Then
                Return BaseWeapon.GetCost
            Else
                Return Cost
            End If
        End Function
        ''' <summary>
        ''' Half the buy price, converted back to Integer with VB's round-half-to-even rule. For
        ''' example, 500 gives 250, and a cost of 1001 gives 500.5, which becomes 500.
        ''' </summary>
        Public Function GetSellPrice() As Integer
            If Cost = 0 Then
                Return BaseWeapon.GetCost * 0.5F
            Else
                Return Cost * 0.5F
            End If
        End Function
        Public Sub New(ByVal SetName As String, ByVal SetDescription As String, ByRef SetBaseWeapon As CBaseWeapon, ByVal SetCost As Integer)
            Name = SetName
            Description = SetDescription
            BaseWeapon = SetBaseWeapon
            Cost = SetCost
        End Sub
    End Class

    ''' <summary>
    ''' An upper bound of 16 gives slots 0 to 16. The navigation buttons wrap using UBound, so this
    ''' size sets the browse range.
    ''' </summary>
    Dim myShopItems(16) As CShopItem
    ''' <summary>
    ''' The index of the item on screen, shared by the navigation buttons, ShowItem() and
    ''' cmdAction_Click.
    ''' </summary>
    Dim myCurrentItem As Integer = 0

    ''' <summary>
    ''' Each time the shop opens, it shows fresh money and starts again at the first item.
    ''' </summary>
    Public Overloads Sub Show()

        UpdateMoney()
        Visible = True

        ' Resetting the index before drawing keeps myCurrentItem in step with what the labels
        ' show, which matters because cmdAction_Click acts on myCurrentItem.
        myCurrentItem = 0 : ShowItem()

    End Sub

    Sub UpdateMoney()
        lblMoney.Text = You.Money
    End Sub

    ''' <summary>
    ''' These caption strings act as the mode flag. cmdAction_Click compares the button text to "Buy
    ''' Now", so the two must match exactly.
    ''' </summary>
    Private Sub optBuy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBuy.CheckedChanged

        If optBuy.Checked Then
            cmdAction.Text = "Buy Now"
            lblCostTitle.Text = "Cost"
        Else
            cmdAction.Text = "Sell Now"
            lblCostTitle.Text = "Sell Price"
        End If

        ' ShowItem reads myShopItems(Number).Name, so it is only called once frmShop_Load has
        ' filled the array.
        If Not myShopItems(0) Is Nothing Then ShowItem()

    End Sub

    ''' <summary>
    ''' Items 0 to 5 have no weapon and a fixed cost. Items 6 to 16 pass Cost 0, so their price
    ''' comes from a BaseWeapons entry, and those entries are not taken in index order. ShowItem and
    ''' cmdAction_Click match entries by these exact names.
    ''' </summary>
    Private Sub frmShop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        myShopItems(0) = New CShopItem("Repair Armor", "Got a few scratches on your plane?  Armor repair is one thing every pilot simply cannot forget to do.  Repairs 25 armor.  You may not sell back armor.", Nothing, 500)
        myShopItems(1) = New CShopItem("Reinforce Armor", "This is a permanent way to increase the toughness of your fighter plane.  Adds 5 to maximum armor.  This upgrade cannot be sold back.", Nothing, 10000)
        myShopItems(2) = New CShopItem("Upgrade Engines", "Are enemy targets on your tail more often than you wish?  Buy this speed upgrade!  This upgrade cannot be sold back.", Nothing, 10000)
        myShopItems(3) = New CShopItem("Upgrade Turning Speed", "This increases your turning radius by one degree, allowing you to take sharper turns.  Each upgrade increases your turning speed by one degree.  This upgrade cannot be sold back.", Nothing, 10000)
        myShopItems(4) = New CShopItem("Phase Shield", "The SA17 Ares raises an energy field around the fighter, which will absorb enemy fire until its power supply is depleted.  This item cannot be sold back.", Nothing, 2500)
        myShopItems(5) = New CShopItem("Megabomb", "The CBU-18 is the only dual purpose bomb in existence.  Once launched, sub-munitioned are dispersed along the ground and in the air, raining massive damage to both ground and air targets.  Be careful, this weapon must be used with care, as it will damage your fighter as well as your enemies.  Use the Megabomb trigger to launch a Megabomb, then when a safe distance away, hit the Megabomb trigger again to detonate it.  The Megabomb will also detonate automatically after a set period of time.  This weapon does not occupy one of your five weapon slots.", Nothing, 2500)
        myShopItems(6) = New CShopItem("MG21C Reaver Machine Gun", "The basic weapon of choice for pilots.", BaseWeapons(0), 0)
        myShopItems(7) = New CShopItem("AIM-31 Mauler", "The AIM-31 Mauler has been the mainstay of most military forces since its introduction in 1997.  The unrivaled reliablity of the mauler makes it a necessity in any dogfight.  In 2006, a guiding system was added, making this weapon even more lethal than its 1997 version.", BaseWeapons(1), 0)
        myShopItems(8) = New CShopItem("Plasma Cannon", "The muzzle of dearborn industries firestorm is one of the most feared additions to any pilot's arsenal.", BaseWeapons(7), 0)
        myShopItems(9) = New CShopItem("DM1R Psycho", "The DM1R Psycho may not always go exactly where planned, but it's fast firing speed and decent damage makes it an invaluable addition to any arsenal.", BaseWeapons(2), 0)
        myShopItems(10) = New CShopItem("Micro-Missile", "Their size and weight may not make them extremely effective, but they make up for this with their fast firing rate.", BaseWeapons(8), 0)
        myShopItems(11) = New CShopItem("AARL-1201 Scatterpack", "The AARL-1201 Scatterpack fires a cluster of HR-20 Spike missiles making it a great weapon for aerial skirmishes.", BaseWeapons(4), 0)
        myShopItems(12) = New CShopItem("TH19 Thor", "The TH19 Thor fires 45mm D.P.U. rounds at 4000 rounds per second.  This, combined with an auto targeting system that acquires targets, makes this one of the best weapons available.", BaseWeapons(5), 0)
        myShopItems(13) = New CShopItem("OD55 Odin Laser Turret", "The OD55 Odin Laser Turret is a pilot's best choice for air combat.  Similar to the TH19 Thor, the Odin has a faster response time with the laser's increased firepower.", BaseWeapons(6), 0)
        myShopItems(14) = New CShopItem("RX1 Tsunami", "The RX1 Tsunami generates a variable frequency E.M.P. that packs a punch greater than most other weapons available.  The RX1 is a fine choice for any pilot.", BaseWeapons(9), 0)
        myShopItems(15) = New CShopItem("MSIL-Atlas", "The MSIL-Atlas is one of the most powerful weapons available.  Emitting a particle stream at incredible speeds, its awesome firepower is usually enough to destroy most targets in one shot.", BaseWeapons(3), 0)
        myShopItems(16) = New CShopItem("CAL-10 Eclipse", "The CAL-10 Eclipse is the most powerful weapon available.  Its beam of azure fire will incinerate anything in their path.  The first, and last thing every pilot needs.", BaseWeapons(10), 0)

        ' myCurrentItem already starts at 0, so this matches the index.
        ShowItem(0)

    End Sub

    Sub ShowItem(ByVal Number As Integer)

        lblName.Text = myShopItems(Number).Name
        lblDescription.Text = myShopItems(Number).Description
        ' In buy mode this label holds GetCost, and cmdAction_Click reads it back as the price for
        ' the affordability check.
        If optSell.Checked Then lblCost.Text = myShopItems(Number).GetSellPrice() Else lblCost.Text = (myShopItems(Number).GetCost())

        ' Named upgrades show a current/limit pair. Any other name is treated as a weapon.
        Select Case lblName.Text
            Case "Repair Armor"
                lblHave.Text = You.Raptor.Armor & "/" & You.Raptor.MaxArmor

            Case "Reinforce Armor"
                lblHave.Text = You.Raptor.MaxArmor & "/" & CYou.MaxArmor

            Case "Upgrade Engines"
                lblHave.Text = You.Raptor.MaxSpeed & "/" & CYou.MaxSpeed

            Case "Upgrade Turning Speed"
                ' TurnSpeed is kept in radians and converted to degrees only for display.
                lblHave.Text = ToDegrees(You.Raptor.TurnSpeed) & "/" & CYou.MaxTurnSpeed & " degrees"

            Case "Phase Shield"
                ' The limit of 5 shown here matches the purchase checks in cmdAction_Click.
                lblHave.Text = You.Raptor.GetPhaseShields & "/5"

            Case "Megabomb"
                lblHave.Text = You.Raptor.MegaBombs & "/5"

            Case Else
                ' Unequipped copies are counted by reference (Is) against this entry's BaseWeapon
                ' object. Equipped copies are counted by You.
                Dim mycount As Integer = 0
                For x As Integer = 0 To You.NotEquippedItems.Count - 1
                    If You.NotEquippedItems(x) Is myShopItems(Number).BaseWeapon Then mycount = mycount + 1
                Next
                lblHave.Text = mycount & " and " & You.EquippedWeaponCount(myShopItems(Number).BaseWeapon) & " Equipped"

        End Select

    End Sub
    ''' <summary>
    ''' Redraws the current item. Each successful purchase or sale calls it so the counts and limits
    ''' stay current.
    ''' </summary>
    Sub ShowItem()

        ShowItem(myCurrentItem)

    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click

        myCurrentItem = myCurrentItem - 1
        ' Stepping back from 0 wraps to 16.
        If myCurrentItem < 0 Then myCurrentItem = UBound(myShopItems)

        ShowItem(myCurrentItem)

    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click

        myCurrentItem = myCurrentItem + 1
        ' Stepping forward past 16 wraps to 0.
        If myCurrentItem > UBound(myShopItems) Then myCurrentItem = 0

        ShowItem(myCurrentItem)

    End Sub

    ''' <summary>
    ''' When buying, the player must afford the price, and each limited item is charged only if its
    ''' limit is not yet reached; otherwise nothing changes. When selling, only entries outside the
    ''' listed upgrade names reach SellWeapon.
    ''' </summary>
    Private Sub cmdAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAction.Click

        If cmdAction.Text = "Buy Now" Then

            ' The label text is converted to a number for the comparison. Because ShowItem wrote
            ' GetCost there in buy mode, it is the item's price.
            If You.Money >= lblCost.Text Then

                Select Case myShopItems(myCurrentItem).Name

                    Case "Repair Armor"

                        If You.Raptor.Armor < You.Raptor.MaxArmor Then
                            You.Money = You.Money - myShopItems(myCurrentItem).GetCost
                            ' Adds 25 and then clamps. For example, armor 90 of 100 becomes 115
                            ' and is cut to 100, still for the full 500.
                            You.Raptor.Armor = You.Raptor.Armor + 25
                            If You.Raptor.Armor > You.Raptor.MaxArmor Then You.Raptor.Armor = You.Raptor.MaxArmor

                            ShowItem() : UpdateMoney()
                        End If

                    Case "Reinforce Armor"

                        If You.Raptor.MaxArmor < CYou.MaxArmor Then
                            You.Money = You.Money - myShopItems(myCurrentItem).GetCost

                            You.Raptor.MaxArmor = You.Raptor.MaxArmor + 5
                            ' Current armor rises by the same 5, so the new capacity is filled at
                            ' once.
                            You.Raptor.Armor = You.Raptor.Armor + 5

                            ShowItem() : UpdateMoney()
                        End If

                    Case "Upgrade Engines"
                        If You.Raptor.MaxSpeed < CYou.MaxSpeed Then
                            You.Money = You.Money - myShopItems(myCurrentItem).GetCost
                            You.Raptor.MaxSpeed = You.Raptor.MaxSpeed + 1
                            ShowItem() : UpdateMoney()
                        End If

                    Case "Upgrade Turning Speed"

                        ' The check allows a purchase while TurnSpeed is at most 19 degrees, so at
                        ' 19 one more purchase reaches 20 and the next check fails.
                        If You.Raptor.TurnSpeed <= ToRadians(19) Then
                            You.Money = You.Money - myShopItems(myCurrentItem).GetCost
                            You.Raptor.TurnSpeed += ToRadians(1)
                            ShowItem() : UpdateMoney()
                        End If

                    Case "Phase Shield"
                        If You.Raptor.GetPhaseShields < 5 Then
                            You.Money = You.Money - myShopItems(myCurrentItem).GetCost
                            You.Raptor.AddPhaseShield()
                            ShowItem() : UpdateMoney()
                        End If

                    Case "Megabomb"
                        If You.Raptor.MegaBombs < 5 Then
                            You.Money = You.Money - myShopItems(myCurrentItem).GetCost
                            You.Raptor.MegaBombs = You.Raptor.MegaBombs + 1
                            ShowItem() : UpdateMoney()
                        End If

                    ' Weapons have no limit. Each purchase adds the shop's shared BaseWeapon
                    ' reference, which is the object ShowItem counts with Is.
                    Case Else
                        You.Money = You.Money - myShopItems(myCurrentItem).GetCost
                        You.NotEquippedItems.Add(myShopItems(myCurrentItem).BaseWeapon)
                        ShowItem() : UpdateMoney()

                End Select

            End If

        Else

            Select Case myShopItems(myCurrentItem).Name
                ' These names fall into an empty case, so selling them does nothing.
                Case "Repair Armor", "Reinforce Armor", "Upgrade Engines", "Upgrade Turning Speed", "Phase Shield"
                Case Else
                    ' Money is paid out only when SellWeapon returns True, at the GetSellPrice
                    ' half price.
                    If You.SellWeapon(myShopItems(myCurrentItem).BaseWeapon) Then
                        You.Money = You.Money + myShopItems(myCurrentItem).GetSellPrice : ShowItem() : UpdateMoney()
                    End If

            End Select

        End If

    End Sub

    Private Sub lblLeave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLeave.Click

        ' Hide keeps this form instance, so the overloaded Show can open it again later.
        Hide() : myFrmHangar.Show()

    End Sub
End Class
