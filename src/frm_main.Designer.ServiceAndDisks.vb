Imports System
Imports System.String
Imports System.Data.DataException
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports System.Management
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' The debugger steps over this method instead of into it, so property-by-property stepping
    ''' through the layout code is skipped.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeServiceAndDisks()
        ' The manager reads the resources embedded under frm_main's full type name and answers
        ' each lookup for the current UI culture, falling back to the neutral resources; so sizes,
        ' positions, texts and fonts below can differ per language without code changes.
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_main))
        '
        'lbIPaddress
        '
        Me.lbIPaddress.Anchor = CType(resources.GetObject("lbIPaddress.Anchor"), System.Windows.Forms.AnchorStyles)
        ' Most values below come from keys built as "control name.property"; if a key is missing
        ' GetObject returns Nothing, and CType(Nothing, Boolean) gives False, so a lost
        ' "lbIPaddress.AutoSize" entry quietly turns AutoSize off instead of raising an error.
        Me.lbIPaddress.AutoSize = CType(resources.GetObject("lbIPaddress.AutoSize"), Boolean)
        Me.lbIPaddress.Dock = CType(resources.GetObject("lbIPaddress.Dock"), System.Windows.Forms.DockStyle)
        ' Enabled and Visible follow the same rule: a missing key yields False, so the label would
        ' be greyed out or hidden. A stored value of an unconvertible type, such as a Point where
        ' a Boolean is expected, makes CType throw InvalidCastException and stops form
        ' construction.
        Me.lbIPaddress.Enabled = CType(resources.GetObject("lbIPaddress.Enabled"), Boolean)
        Me.lbIPaddress.Font = CType(resources.GetObject("lbIPaddress.Font"), System.Drawing.Font)
        Me.lbIPaddress.Image = CType(resources.GetObject("lbIPaddress.Image"), System.Drawing.Image)
        Me.lbIPaddress.ImageAlign = CType(resources.GetObject("lbIPaddress.ImageAlign"), System.Drawing.ContentAlignment)
        ' ImageIndex picks a picture from the label's ImageList when one is set; a missing key
        ' gives CType(Nothing, Integer) = 0, the first image, not the unset value -1.
        Me.lbIPaddress.ImageIndex = CType(resources.GetObject("lbIPaddress.ImageIndex"), Integer)
        Me.lbIPaddress.ImeMode = CType(resources.GetObject("lbIPaddress.ImeMode"), System.Windows.Forms.ImeMode)
        ' Location and Size are structures, so a missing key gives Point(0, 0) or Size(0, 0); a
        ' zero size leaves the control present but with nothing to see.
        Me.lbIPaddress.Location = CType(resources.GetObject("lbIPaddress.Location"), System.Drawing.Point)
        ' Name is a literal, not a resource, and it is the prefix of every key this block reads;
        ' renaming the control means renaming its resource keys too, or the lookups above return
        ' Nothing.
        Me.lbIPaddress.Name = "lbIPaddress"
        Me.lbIPaddress.RightToLeft = CType(resources.GetObject("lbIPaddress.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lbIPaddress.Size = CType(resources.GetObject("lbIPaddress.Size"), System.Drawing.Size)
        ' TabIndex orders keyboard focus only among controls sharing the same parent, so it ranks
        ' lbIPaddress against its siblings, not against the whole form.
        Me.lbIPaddress.TabIndex = CType(resources.GetObject("lbIPaddress.TabIndex"), Integer)
        ' Text uses GetString because the value is a string, which is what lets each culture
        ' supply its own caption.
        Me.lbIPaddress.Text = resources.GetString("lbIPaddress.Text")
        Me.lbIPaddress.TextAlign = CType(resources.GetObject("lbIPaddress.TextAlign"), System.Drawing.ContentAlignment)
        Me.lbIPaddress.Visible = CType(resources.GetObject("lbIPaddress.Visible"), Boolean)
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = resources.GetString("GroupBox1.AccessibleDescription")
        Me.GroupBox1.AccessibleName = resources.GetString("GroupBox1.AccessibleName")
        Me.GroupBox1.Anchor = CType(resources.GetObject("GroupBox1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackgroundImage = CType(resources.GetObject("GroupBox1.BackgroundImage"), System.Drawing.Image)
        ' Both radio buttons are children of GroupBox1, so their Locations are relative to the box
        ' and they act as one group: checking one clears the other.
        Me.GroupBox1.Controls.Add(Me.rbtndhcp)
        Me.GroupBox1.Controls.Add(Me.rbtnfip)
        Me.GroupBox1.Dock = CType(resources.GetObject("GroupBox1.Dock"), System.Windows.Forms.DockStyle)
        Me.GroupBox1.Enabled = CType(resources.GetObject("GroupBox1.Enabled"), Boolean)
        Me.GroupBox1.Font = CType(resources.GetObject("GroupBox1.Font"), System.Drawing.Font)
        Me.GroupBox1.ImeMode = CType(resources.GetObject("GroupBox1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.GroupBox1.Location = CType(resources.GetObject("GroupBox1.Location"), System.Drawing.Point)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = CType(resources.GetObject("GroupBox1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.GroupBox1.Size = CType(resources.GetObject("GroupBox1.Size"), System.Drawing.Size)
        Me.GroupBox1.TabIndex = CType(resources.GetObject("GroupBox1.TabIndex"), Integer)
        ' TabStop is set in code rather than from resources; the group box itself takes no tab
        ' focus, and Tab moves into its radio buttons instead.
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = resources.GetString("GroupBox1.Text")
        Me.GroupBox1.Visible = CType(resources.GetObject("GroupBox1.Visible"), Boolean)
        '
        'rbtndhcp
        '
        Me.rbtndhcp.AccessibleDescription = resources.GetString("rbtndhcp.AccessibleDescription")
        Me.rbtndhcp.AccessibleName = resources.GetString("rbtndhcp.AccessibleName")
        Me.rbtndhcp.Anchor = CType(resources.GetObject("rbtndhcp.Anchor"), System.Windows.Forms.AnchorStyles)
        ' Appearance chooses between a round check mark and a push-button look; either way the
        ' button keeps its place in the GroupBox1 group.
        Me.rbtndhcp.Appearance = CType(resources.GetObject("rbtndhcp.Appearance"), System.Windows.Forms.Appearance)
        Me.rbtndhcp.BackgroundImage = CType(resources.GetObject("rbtndhcp.BackgroundImage"), System.Drawing.Image)
        ' CheckAlign places the round mark relative to the text, separate from TextAlign and
        ' ImageAlign, which place the caption and image.
        Me.rbtndhcp.CheckAlign = CType(resources.GetObject("rbtndhcp.CheckAlign"), System.Drawing.ContentAlignment)
        Me.rbtndhcp.Dock = CType(resources.GetObject("rbtndhcp.Dock"), System.Windows.Forms.DockStyle)
        Me.rbtndhcp.Enabled = CType(resources.GetObject("rbtndhcp.Enabled"), Boolean)
        Me.rbtndhcp.FlatStyle = CType(resources.GetObject("rbtndhcp.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.rbtndhcp.Font = CType(resources.GetObject("rbtndhcp.Font"), System.Drawing.Font)
        Me.rbtndhcp.Image = CType(resources.GetObject("rbtndhcp.Image"), System.Drawing.Image)
        Me.rbtndhcp.ImageAlign = CType(resources.GetObject("rbtndhcp.ImageAlign"), System.Drawing.ContentAlignment)
        Me.rbtndhcp.ImageIndex = CType(resources.GetObject("rbtndhcp.ImageIndex"), Integer)
        Me.rbtndhcp.ImeMode = CType(resources.GetObject("rbtndhcp.ImeMode"), System.Windows.Forms.ImeMode)
        Me.rbtndhcp.Location = CType(resources.GetObject("rbtndhcp.Location"), System.Drawing.Point)
        Me.rbtndhcp.Name = "rbtndhcp"
        Me.rbtndhcp.RightToLeft = CType(resources.GetObject("rbtndhcp.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.rbtndhcp.Size = CType(resources.GetObject("rbtndhcp.Size"), System.Drawing.Size)
        Me.rbtndhcp.TabIndex = CType(resources.GetObject("rbtndhcp.TabIndex"), Integer)
        Me.rbtndhcp.TabStop = True
        Me.rbtndhcp.Text = resources.GetString("rbtndhcp.Text")
        Me.rbtndhcp.TextAlign = CType(resources.GetObject("rbtndhcp.TextAlign"), System.Drawing.ContentAlignment)
        Me.rbtndhcp.Visible = CType(resources.GetObject("rbtndhcp.Visible"), Boolean)
        '
        'rbtnfip
        '
        Me.rbtnfip.AccessibleDescription = resources.GetString("rbtnfip.AccessibleDescription")
        Me.rbtnfip.AccessibleName = resources.GetString("rbtnfip.AccessibleName")
        Me.rbtnfip.Anchor = CType(resources.GetObject("rbtnfip.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.rbtnfip.Appearance = CType(resources.GetObject("rbtnfip.Appearance"), System.Windows.Forms.Appearance)
        Me.rbtnfip.BackgroundImage = CType(resources.GetObject("rbtnfip.BackgroundImage"), System.Drawing.Image)
        Me.rbtnfip.CheckAlign = CType(resources.GetObject("rbtnfip.CheckAlign"), System.Drawing.ContentAlignment)
        ' Checked is a literal, so rbtnfip starts selected in every culture and rbtndhcp starts
        ' cleared; because both share GroupBox1, setting rbtndhcp.Checked later unchecks rbtnfip
        ' automatically.
        Me.rbtnfip.Checked = True
        Me.rbtnfip.Dock = CType(resources.GetObject("rbtnfip.Dock"), System.Windows.Forms.DockStyle)
        Me.rbtnfip.Enabled = CType(resources.GetObject("rbtnfip.Enabled"), Boolean)
        Me.rbtnfip.FlatStyle = CType(resources.GetObject("rbtnfip.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.rbtnfip.Font = CType(resources.GetObject("rbtnfip.Font"), System.Drawing.Font)
        Me.rbtnfip.Image = CType(resources.GetObject("rbtnfip.Image"), System.Drawing.Image)
        Me.rbtnfip.ImageAlign = CType(resources.GetObject("rbtnfip.ImageAlign"), System.Drawing.ContentAlignment)
        Me.rbtnfip.ImageIndex = CType(resources.GetObject("rbtnfip.ImageIndex"), Integer)
        Me.rbtnfip.ImeMode = CType(resources.GetObject("rbtnfip.ImeMode"), System.Windows.Forms.ImeMode)
        Me.rbtnfip.Location = CType(resources.GetObject("rbtnfip.Location"), System.Drawing.Point)
        Me.rbtnfip.Name = "rbtnfip"
        Me.rbtnfip.RightToLeft = CType(resources.GetObject("rbtnfip.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.rbtnfip.Size = CType(resources.GetObject("rbtnfip.Size"), System.Drawing.Size)
        Me.rbtnfip.TabIndex = CType(resources.GetObject("rbtnfip.TabIndex"), Integer)
        Me.rbtnfip.TabStop = True
        Me.rbtnfip.Text = resources.GetString("rbtnfip.Text")
        Me.rbtnfip.TextAlign = CType(resources.GetObject("rbtnfip.TextAlign"), System.Drawing.ContentAlignment)
        Me.rbtnfip.Visible = CType(resources.GetObject("rbtnfip.Visible"), Boolean)
        '
        'tbNasName
        '
        Me.tbNasName.AccessibleDescription = resources.GetString("tbNasName.AccessibleDescription")
        Me.tbNasName.AccessibleName = resources.GetString("tbNasName.AccessibleName")
        Me.tbNasName.Anchor = CType(resources.GetObject("tbNasName.Anchor"), System.Windows.Forms.AnchorStyles)
        ' With AutoSize on, a single-line TextBox takes its height from its font, so the stored
        ' Size height may be overridden.
        Me.tbNasName.AutoSize = CType(resources.GetObject("tbNasName.AutoSize"), Boolean)
        Me.tbNasName.BackgroundImage = CType(resources.GetObject("tbNasName.BackgroundImage"), System.Drawing.Image)
        Me.tbNasName.Dock = CType(resources.GetObject("tbNasName.Dock"), System.Windows.Forms.DockStyle)
        Me.tbNasName.Enabled = CType(resources.GetObject("tbNasName.Enabled"), Boolean)
        Me.tbNasName.Font = CType(resources.GetObject("tbNasName.Font"), System.Drawing.Font)
        Me.tbNasName.ImeMode = CType(resources.GetObject("tbNasName.ImeMode"), System.Windows.Forms.ImeMode)
        Me.tbNasName.Location = CType(resources.GetObject("tbNasName.Location"), System.Drawing.Point)
        ' MaxLength limits what the user can type; text assigned from code, including the Text set
        ' below, is not cut to this length.
        Me.tbNasName.MaxLength = CType(resources.GetObject("tbNasName.MaxLength"), Integer)
        ' Multiline decides whether ScrollBars and WordWrap, set further down, have any effect;
        ' both matter only when Multiline is True.
        Me.tbNasName.Multiline = CType(resources.GetObject("tbNasName.Multiline"), Boolean)
        Me.tbNasName.Name = "tbNasName"
        ' A missing key gives CType(Nothing, Char) = Chr(0), which means no masking; any other
        ' character hides typed text behind it, though a multiline box shows no masking.
        Me.tbNasName.PasswordChar = CType(resources.GetObject("tbNasName.PasswordChar"), Char)
        Me.tbNasName.RightToLeft = CType(resources.GetObject("tbNasName.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.tbNasName.ScrollBars = CType(resources.GetObject("tbNasName.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.tbNasName.Size = CType(resources.GetObject("tbNasName.Size"), System.Drawing.Size)
        Me.tbNasName.TabIndex = CType(resources.GetObject("tbNasName.TabIndex"), Integer)
        ' This is only the starting text for the current culture; whatever the user types replaces
        ' it.
        Me.tbNasName.Text = resources.GetString("tbNasName.Text")
        ' A TextBox aligns with HorizontalAlignment, unlike the labels' ContentAlignment, so the
        ' value stored under "tbNasName.TextAlign" must be of that enum type or the cast fails.
        Me.tbNasName.TextAlign = CType(resources.GetObject("tbNasName.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.tbNasName.Visible = CType(resources.GetObject("tbNasName.Visible"), Boolean)
        Me.tbNasName.WordWrap = CType(resources.GetObject("tbNasName.WordWrap"), Boolean)
        '
        'lbHostName
        '
        Me.lbHostName.AccessibleDescription = resources.GetString("lbHostName.AccessibleDescription")
        Me.lbHostName.AccessibleName = resources.GetString("lbHostName.AccessibleName")
        Me.lbHostName.Anchor = CType(resources.GetObject("lbHostName.Anchor"), System.Windows.Forms.AnchorStyles)
        ' When AutoSize is True the label resizes to fit its text, so the Size read a few lines
        ' below is only the starting size.
        Me.lbHostName.AutoSize = CType(resources.GetObject("lbHostName.AutoSize"), Boolean)
        Me.lbHostName.Dock = CType(resources.GetObject("lbHostName.Dock"), System.Windows.Forms.DockStyle)
        Me.lbHostName.Enabled = CType(resources.GetObject("lbHostName.Enabled"), Boolean)
        Me.lbHostName.Font = CType(resources.GetObject("lbHostName.Font"), System.Drawing.Font)
        Me.lbHostName.Image = CType(resources.GetObject("lbHostName.Image"), System.Drawing.Image)
        Me.lbHostName.ImageAlign = CType(resources.GetObject("lbHostName.ImageAlign"), System.Drawing.ContentAlignment)
        ' As with lbIPaddress, a missing "lbHostName.ImageIndex" key yields 0, the first ImageList
        ' picture, rather than no picture.
        Me.lbHostName.ImageIndex = CType(resources.GetObject("lbHostName.ImageIndex"), Integer)
        Me.lbHostName.ImeMode = CType(resources.GetObject("lbHostName.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lbHostName.Location = CType(resources.GetObject("lbHostName.Location"), System.Drawing.Point)
        Me.lbHostName.Name = "lbHostName"
        Me.lbHostName.RightToLeft = CType(resources.GetObject("lbHostName.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lbHostName.Size = CType(resources.GetObject("lbHostName.Size"), System.Drawing.Size)
        Me.lbHostName.TabIndex = CType(resources.GetObject("lbHostName.TabIndex"), Integer)
        ' The caption comes from the resources, so each culture shows its own wording.
        Me.lbHostName.Text = resources.GetString("lbHostName.Text")
        Me.lbHostName.TextAlign = CType(resources.GetObject("lbHostName.TextAlign"), System.Drawing.ContentAlignment)
        Me.lbHostName.Visible = CType(resources.GetObject("lbHostName.Visible"), Boolean)
        '
        'Panel4_service
        '
        Me.Panel4_service.AccessibleDescription = resources.GetString("Panel4_service.AccessibleDescription")
        Me.Panel4_service.AccessibleName = resources.GetString("Panel4_service.AccessibleName")
        ' Panel4_service holds cbxtime, cbxitune and cbxFtp, so moving, hiding or disabling the
        ' panel carries all three along with it.
        Me.Panel4_service.Anchor = CType(resources.GetObject("Panel4_service.Anchor"), System.Windows.Forms.AnchorStyles)
        ' AutoScroll shows scroll bars once children reach beyond the panel; AutoScrollMinSize
        ' forces them whenever the panel is smaller than that size, and AutoScrollMargin adds room
        ' past the outermost child.
        Me.Panel4_service.AutoScroll = CType(resources.GetObject("Panel4_service.AutoScroll"), Boolean)
        Me.Panel4_service.AutoScrollMargin = CType(resources.GetObject("Panel4_service.AutoScrollMargin"), System.Drawing.Size)
        Me.Panel4_service.AutoScrollMinSize = CType(resources.GetObject("Panel4_service.AutoScrollMinSize"), System.Drawing.Size)
        ' BackColor is a literal Transparent, so the parent's background shows through in every
        ' culture; Windows Forms does this by painting the parent's background behind the panel.
        Me.Panel4_service.BackColor = System.Drawing.Color.Transparent
        Me.Panel4_service.BackgroundImage = CType(resources.GetObject("Panel4_service.BackgroundImage"), System.Drawing.Image)
        ' The order of these Add calls sets z-order: cbxtime goes in at index 0 and so is drawn in
        ' front if the three overlap, and docked children are laid out from the last index back to
        ' the first.
        Me.Panel4_service.Controls.Add(Me.cbxtime)
        Me.Panel4_service.Controls.Add(Me.cbxitune)
        Me.Panel4_service.Controls.Add(Me.cbxFtp)
        Me.Panel4_service.Dock = CType(resources.GetObject("Panel4_service.Dock"), System.Windows.Forms.DockStyle)
        Me.Panel4_service.Enabled = CType(resources.GetObject("Panel4_service.Enabled"), Boolean)
        Me.Panel4_service.Font = CType(resources.GetObject("Panel4_service.Font"), System.Drawing.Font)
        Me.Panel4_service.ImeMode = CType(resources.GetObject("Panel4_service.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Panel4_service.Location = CType(resources.GetObject("Panel4_service.Location"), System.Drawing.Point)
        Me.Panel4_service.Name = "Panel4_service"
        Me.Panel4_service.RightToLeft = CType(resources.GetObject("Panel4_service.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Panel4_service.Size = CType(resources.GetObject("Panel4_service.Size"), System.Drawing.Size)
        Me.Panel4_service.TabIndex = CType(resources.GetObject("Panel4_service.TabIndex"), Integer)
        Me.Panel4_service.Text = resources.GetString("Panel4_service.Text")
        Me.Panel4_service.Visible = CType(resources.GetObject("Panel4_service.Visible"), Boolean)
        '
        'cbxtime
        '
        Me.cbxtime.AccessibleDescription = resources.GetString("cbxtime.AccessibleDescription")
        ' Accessible names and descriptions are resources too, so screen readers get text in the
        ' current language.
        Me.cbxtime.AccessibleName = resources.GetString("cbxtime.AccessibleName")
        Me.cbxtime.Anchor = CType(resources.GetObject("cbxtime.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cbxtime.Appearance = CType(resources.GetObject("cbxtime.Appearance"), System.Windows.Forms.Appearance)
        Me.cbxtime.BackgroundImage = CType(resources.GetObject("cbxtime.BackgroundImage"), System.Drawing.Image)
        Me.cbxtime.CheckAlign = CType(resources.GetObject("cbxtime.CheckAlign"), System.Drawing.ContentAlignment)
        Me.cbxtime.Dock = CType(resources.GetObject("cbxtime.Dock"), System.Windows.Forms.DockStyle)
        Me.cbxtime.Enabled = CType(resources.GetObject("cbxtime.Enabled"), Boolean)
        Me.cbxtime.FlatStyle = CType(resources.GetObject("cbxtime.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cbxtime.Font = CType(resources.GetObject("cbxtime.Font"), System.Drawing.Font)
        Me.cbxtime.Image = CType(resources.GetObject("cbxtime.Image"), System.Drawing.Image)
        Me.cbxtime.ImageAlign = CType(resources.GetObject("cbxtime.ImageAlign"), System.Drawing.ContentAlignment)
        ' A missing "cbxtime.ImageIndex" key would select image 0 rather than leave the control
        ' without an image.
        Me.cbxtime.ImageIndex = CType(resources.GetObject("cbxtime.ImageIndex"), Integer)
        Me.cbxtime.ImeMode = CType(resources.GetObject("cbxtime.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cbxtime.Location = CType(resources.GetObject("cbxtime.Location"), System.Drawing.Point)
        Me.cbxtime.Name = "cbxtime"
        Me.cbxtime.RightToLeft = CType(resources.GetObject("cbxtime.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cbxtime.Size = CType(resources.GetObject("cbxtime.Size"), System.Drawing.Size)
        Me.cbxtime.TabIndex = CType(resources.GetObject("cbxtime.TabIndex"), Integer)
        ' TabStop False keeps Tab from landing on cbxtime; it can still be clicked or toggled with
        ' the mouse.
        Me.cbxtime.TabStop = False
        Me.cbxtime.Text = resources.GetString("cbxtime.Text")
        Me.cbxtime.TextAlign = CType(resources.GetObject("cbxtime.TextAlign"), System.Drawing.ContentAlignment)
        Me.cbxtime.Visible = CType(resources.GetObject("cbxtime.Visible"), Boolean)
        '
        'cbxitune
        '
        Me.cbxitune.AccessibleDescription = resources.GetString("cbxitune.AccessibleDescription")
        Me.cbxitune.AccessibleName = resources.GetString("cbxitune.AccessibleName")
        Me.cbxitune.Anchor = CType(resources.GetObject("cbxitune.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cbxitune.Appearance = CType(resources.GetObject("cbxitune.Appearance"), System.Windows.Forms.Appearance)
        Me.cbxitune.BackgroundImage = CType(resources.GetObject("cbxitune.BackgroundImage"), System.Drawing.Image)
        Me.cbxitune.CheckAlign = CType(resources.GetObject("cbxitune.CheckAlign"), System.Drawing.ContentAlignment)
        ' Checked and CheckState are two views of the same CheckBox state, so both are written to
        ' agree; cbxitune starts ticked in every culture.
        Me.cbxitune.Checked = True
        Me.cbxitune.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxitune.Dock = CType(resources.GetObject("cbxitune.Dock"), System.Windows.Forms.DockStyle)
        Me.cbxitune.Enabled = CType(resources.GetObject("cbxitune.Enabled"), Boolean)
        Me.cbxitune.FlatStyle = CType(resources.GetObject("cbxitune.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cbxitune.Font = CType(resources.GetObject("cbxitune.Font"), System.Drawing.Font)
        Me.cbxitune.Image = CType(resources.GetObject("cbxitune.Image"), System.Drawing.Image)
        Me.cbxitune.ImageAlign = CType(resources.GetObject("cbxitune.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cbxitune.ImageIndex = CType(resources.GetObject("cbxitune.ImageIndex"), Integer)
        Me.cbxitune.ImeMode = CType(resources.GetObject("cbxitune.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cbxitune.Location = CType(resources.GetObject("cbxitune.Location"), System.Drawing.Point)
        Me.cbxitune.Name = "cbxitune"
        Me.cbxitune.RightToLeft = CType(resources.GetObject("cbxitune.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cbxitune.Size = CType(resources.GetObject("cbxitune.Size"), System.Drawing.Size)
        Me.cbxitune.TabIndex = CType(resources.GetObject("cbxitune.TabIndex"), Integer)
        Me.cbxitune.Text = resources.GetString("cbxitune.Text")
        Me.cbxitune.TextAlign = CType(resources.GetObject("cbxitune.TextAlign"), System.Drawing.ContentAlignment)
        Me.cbxitune.Visible = CType(resources.GetObject("cbxitune.Visible"), Boolean)
        '
        'cbxFtp
        '
        Me.cbxFtp.AccessibleDescription = resources.GetString("cbxFtp.AccessibleDescription")
        Me.cbxFtp.AccessibleName = resources.GetString("cbxFtp.AccessibleName")
        Me.cbxFtp.Anchor = CType(resources.GetObject("cbxFtp.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cbxFtp.Appearance = CType(resources.GetObject("cbxFtp.Appearance"), System.Windows.Forms.Appearance)
        ' Only cbxFtp among the three gets a Transparent BackColor, so it shows what lies behind
        ' it rather than its own fill.
        Me.cbxFtp.BackColor = System.Drawing.Color.Transparent
        Me.cbxFtp.BackgroundImage = CType(resources.GetObject("cbxFtp.BackgroundImage"), System.Drawing.Image)
        Me.cbxFtp.CheckAlign = CType(resources.GetObject("cbxFtp.CheckAlign"), System.Drawing.ContentAlignment)
        ' Like cbxitune, cbxFtp starts ticked whatever the culture; cbxtime has no Checked
        ' assignment here and so starts in the control's default, unchecked state.
        Me.cbxFtp.Checked = True
        Me.cbxFtp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxFtp.Dock = CType(resources.GetObject("cbxFtp.Dock"), System.Windows.Forms.DockStyle)
        Me.cbxFtp.Enabled = CType(resources.GetObject("cbxFtp.Enabled"), Boolean)
        Me.cbxFtp.FlatStyle = CType(resources.GetObject("cbxFtp.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cbxFtp.Font = CType(resources.GetObject("cbxFtp.Font"), System.Drawing.Font)
        Me.cbxFtp.Image = CType(resources.GetObject("cbxFtp.Image"), System.Drawing.Image)
        Me.cbxFtp.ImageAlign = CType(resources.GetObject("cbxFtp.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cbxFtp.ImageIndex = CType(resources.GetObject("cbxFtp.ImageIndex"), Integer)
        Me.cbxFtp.ImeMode = CType(resources.GetObject("cbxFtp.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cbxFtp.Location = CType(resources.GetObject("cbxFtp.Location"), System.Drawing.Point)
        Me.cbxFtp.Name = "cbxFtp"
        Me.cbxFtp.RightToLeft = CType(resources.GetObject("cbxFtp.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cbxFtp.Size = CType(resources.GetObject("cbxFtp.Size"), System.Drawing.Size)
        Me.cbxFtp.TabIndex = CType(resources.GetObject("cbxFtp.TabIndex"), Integer)
        Me.cbxFtp.Text = resources.GetString("cbxFtp.Text")
        Me.cbxFtp.TextAlign = CType(resources.GetObject("cbxFtp.TextAlign"), System.Drawing.ContentAlignment)
        Me.cbxFtp.Visible = CType(resources.GetObject("cbxFtp.Visible"), Boolean)
        '
        'Panel5_hd
        '
        Me.Panel5_hd.AccessibleDescription = resources.GetString("Panel5_hd.AccessibleDescription")
        Me.Panel5_hd.AccessibleName = resources.GetString("Panel5_hd.AccessibleName")
        Me.Panel5_hd.Anchor = CType(resources.GetObject("Panel5_hd.Anchor"), System.Windows.Forms.AnchorStyles)
        ' Same scrolling rules as Panel4_service: with AutoScroll on, scroll bars appear once
        ' GroupBox2 or gbxFormat extends past the panel's client area.
        Me.Panel5_hd.AutoScroll = CType(resources.GetObject("Panel5_hd.AutoScroll"), Boolean)
        Me.Panel5_hd.AutoScrollMargin = CType(resources.GetObject("Panel5_hd.AutoScrollMargin"), System.Drawing.Size)
        Me.Panel5_hd.AutoScrollMinSize = CType(resources.GetObject("Panel5_hd.AutoScrollMinSize"), System.Drawing.Size)
        ' Transparent again, so the form's background shows through this panel as well.
        Me.Panel5_hd.BackColor = System.Drawing.Color.Transparent
        Me.Panel5_hd.BackgroundImage = CType(resources.GetObject("Panel5_hd.BackgroundImage"), System.Drawing.Image)
        ' GroupBox2 is added first and so sits at index 0, in front of gbxFormat wherever the two
        ' overlap.
        Me.Panel5_hd.Controls.Add(Me.GroupBox2)
        Me.Panel5_hd.Controls.Add(Me.gbxFormat)
        Me.Panel5_hd.Dock = CType(resources.GetObject("Panel5_hd.Dock"), System.Windows.Forms.DockStyle)
        Me.Panel5_hd.Enabled = CType(resources.GetObject("Panel5_hd.Enabled"), Boolean)
        Me.Panel5_hd.Font = CType(resources.GetObject("Panel5_hd.Font"), System.Drawing.Font)
        Me.Panel5_hd.ImeMode = CType(resources.GetObject("Panel5_hd.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Panel5_hd.Location = CType(resources.GetObject("Panel5_hd.Location"), System.Drawing.Point)
        Me.Panel5_hd.Name = "Panel5_hd"
        Me.Panel5_hd.RightToLeft = CType(resources.GetObject("Panel5_hd.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Panel5_hd.Size = CType(resources.GetObject("Panel5_hd.Size"), System.Drawing.Size)
        Me.Panel5_hd.TabIndex = CType(resources.GetObject("Panel5_hd.TabIndex"), Integer)
        Me.Panel5_hd.Text = resources.GetString("Panel5_hd.Text")
        Me.Panel5_hd.Visible = CType(resources.GetObject("Panel5_hd.Visible"), Boolean)
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = resources.GetString("GroupBox2.AccessibleDescription")
        Me.GroupBox2.AccessibleName = resources.GetString("GroupBox2.AccessibleName")
        Me.GroupBox2.Anchor = CType(resources.GetObject("GroupBox2.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackgroundImage = CType(resources.GetObject("GroupBox2.BackgroundImage"), System.Drawing.Image)
        ' GroupBox2's only child is tvHD, so the tree's Location is relative to that box.
        Me.GroupBox2.Controls.Add(Me.tvHD)
        Me.GroupBox2.Dock = CType(resources.GetObject("GroupBox2.Dock"), System.Windows.Forms.DockStyle)
        Me.GroupBox2.Enabled = CType(resources.GetObject("GroupBox2.Enabled"), Boolean)
        Me.GroupBox2.Font = CType(resources.GetObject("GroupBox2.Font"), System.Drawing.Font)
        Me.GroupBox2.ImeMode = CType(resources.GetObject("GroupBox2.ImeMode"), System.Windows.Forms.ImeMode)
        Me.GroupBox2.Location = CType(resources.GetObject("GroupBox2.Location"), System.Drawing.Point)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = CType(resources.GetObject("GroupBox2.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.GroupBox2.Size = CType(resources.GetObject("GroupBox2.Size"), System.Drawing.Size)
        Me.GroupBox2.TabIndex = CType(resources.GetObject("GroupBox2.TabIndex"), Integer)
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = resources.GetString("GroupBox2.Text")
        Me.GroupBox2.Visible = CType(resources.GetObject("GroupBox2.Visible"), Boolean)
        '
        'tvHD
        '
        Me.tvHD.AccessibleDescription = resources.GetString("tvHD.AccessibleDescription")
        Me.tvHD.AccessibleName = resources.GetString("tvHD.AccessibleName")
        Me.tvHD.Anchor = CType(resources.GetObject("tvHD.Anchor"), System.Windows.Forms.AnchorStyles)
        ' BackColor and ForeColor are literal system colors rather than resources, so the tree
        ' follows the user's Windows color scheme instead of a per-culture value.
        Me.tvHD.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.tvHD.BackgroundImage = CType(resources.GetObject("tvHD.BackgroundImage"), System.Drawing.Image)
        Me.tvHD.Dock = CType(resources.GetObject("tvHD.Dock"), System.Windows.Forms.DockStyle)
        Me.tvHD.Enabled = CType(resources.GetObject("tvHD.Enabled"), Boolean)
        Me.tvHD.Font = CType(resources.GetObject("tvHD.Font"), System.Drawing.Font)
        Me.tvHD.ForeColor = System.Drawing.SystemColors.ControlText
        ' ImageIndex is the default picture for nodes without their own, and SelectedImageIndex
        ' the one shown on the selected node; both index into the tree's ImageList, and a missing
        ' key would give 0.
        Me.tvHD.ImageIndex = CType(resources.GetObject("tvHD.ImageIndex"), Integer)
        Me.tvHD.ImeMode = CType(resources.GetObject("tvHD.ImeMode"), System.Windows.Forms.ImeMode)
        ' Indent is the horizontal step in pixels per tree level and ItemHeight the height of each
        ' row; both come from resources, so layouts can differ per culture.
        Me.tvHD.Indent = CType(resources.GetObject("tvHD.Indent"), Integer)
        Me.tvHD.ItemHeight = CType(resources.GetObject("tvHD.ItemHeight"), Integer)
        Me.tvHD.Location = CType(resources.GetObject("tvHD.Location"), System.Drawing.Point)
        Me.tvHD.Name = "tvHD"
        Me.tvHD.RightToLeft = CType(resources.GetObject("tvHD.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.tvHD.SelectedImageIndex = CType(resources.GetObject("tvHD.SelectedImageIndex"), Integer)
        Me.tvHD.Size = CType(resources.GetObject("tvHD.Size"), System.Drawing.Size)
        Me.tvHD.TabIndex = CType(resources.GetObject("tvHD.TabIndex"), Integer)
        ' TabStop False keeps Tab from reaching tvHD; mouse clicks still select nodes.
        Me.tvHD.TabStop = False
        ' A TreeView does not display its Text, so this value has no visible effect on the tree.
        Me.tvHD.Text = resources.GetString("tvHD.Text")
        Me.tvHD.Visible = CType(resources.GetObject("tvHD.Visible"), Boolean)
        '
        'gbxFormat
        '
        Me.gbxFormat.AccessibleDescription = resources.GetString("gbxFormat.AccessibleDescription")
        Me.gbxFormat.AccessibleName = resources.GetString("gbxFormat.AccessibleName")
        Me.gbxFormat.Anchor = CType(resources.GetObject("gbxFormat.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.gbxFormat.BackgroundImage = CType(resources.GetObject("gbxFormat.BackgroundImage"), System.Drawing.Image)
        ' gbxFormat contains four radio buttons (rdxRaid5, rdxJBOD, rdxRaid1, rdxRaid0) and two
        ' labels; sharing this box makes the four buttons one exclusive choice, while the labels
        ' take no part in it.
        Me.gbxFormat.Controls.Add(Me.rdxRaid5)
        Me.gbxFormat.Controls.Add(Me.lb_raidsz)
        Me.gbxFormat.Controls.Add(Me.rdxJBOD)
        Me.gbxFormat.Controls.Add(Me.rdxRaid1)
        Me.gbxFormat.Controls.Add(Me.rdxRaid0)
        Me.gbxFormat.Controls.Add(Me.lb_raidst)
        Me.gbxFormat.Dock = CType(resources.GetObject("gbxFormat.Dock"), System.Windows.Forms.DockStyle)
        Me.gbxFormat.Enabled = CType(resources.GetObject("gbxFormat.Enabled"), Boolean)
        Me.gbxFormat.Font = CType(resources.GetObject("gbxFormat.Font"), System.Drawing.Font)
        Me.gbxFormat.ImeMode = CType(resources.GetObject("gbxFormat.ImeMode"), System.Windows.Forms.ImeMode)
        Me.gbxFormat.Location = CType(resources.GetObject("gbxFormat.Location"), System.Drawing.Point)
        Me.gbxFormat.Name = "gbxFormat"
        Me.gbxFormat.RightToLeft = CType(resources.GetObject("gbxFormat.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.gbxFormat.Size = CType(resources.GetObject("gbxFormat.Size"), System.Drawing.Size)
        Me.gbxFormat.TabIndex = CType(resources.GetObject("gbxFormat.TabIndex"), Integer)
        ' As with the other group boxes, focus passes through gbxFormat to the radio buttons
        ' inside.
        Me.gbxFormat.TabStop = False
        Me.gbxFormat.Text = resources.GetString("gbxFormat.Text")
        Me.gbxFormat.Visible = CType(resources.GetObject("gbxFormat.Visible"), Boolean)
        '
        'rdxRaid5
        '
        Me.rdxRaid5.AccessibleDescription = resources.GetString("rdxRaid5.AccessibleDescription")
        Me.rdxRaid5.AccessibleName = resources.GetString("rdxRaid5.AccessibleName")
        Me.rdxRaid5.Anchor = CType(resources.GetObject("rdxRaid5.Anchor"), System.Windows.Forms.AnchorStyles)
        ' Appearance comes from resources, so a culture could show these choices as toggle
        ' buttons; they stay mutually exclusive either way.
        Me.rdxRaid5.Appearance = CType(resources.GetObject("rdxRaid5.Appearance"), System.Windows.Forms.Appearance)
        Me.rdxRaid5.BackgroundImage = CType(resources.GetObject("rdxRaid5.BackgroundImage"), System.Drawing.Image)
        Me.rdxRaid5.CheckAlign = CType(resources.GetObject("rdxRaid5.CheckAlign"), System.Drawing.ContentAlignment)
        Me.rdxRaid5.Dock = CType(resources.GetObject("rdxRaid5.Dock"), System.Windows.Forms.DockStyle)
        Me.rdxRaid5.Enabled = CType(resources.GetObject("rdxRaid5.Enabled"), Boolean)
        ' FlatStyle sets how the button border and mark are drawn.
        Me.rdxRaid5.FlatStyle = CType(resources.GetObject("rdxRaid5.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.rdxRaid5.Font = CType(resources.GetObject("rdxRaid5.Font"), System.Drawing.Font)
        Me.rdxRaid5.Image = CType(resources.GetObject("rdxRaid5.Image"), System.Drawing.Image)
        Me.rdxRaid5.ImageAlign = CType(resources.GetObject("rdxRaid5.ImageAlign"), System.Drawing.ContentAlignment)
        Me.rdxRaid5.ImageIndex = CType(resources.GetObject("rdxRaid5.ImageIndex"), Integer)
        Me.rdxRaid5.ImeMode = CType(resources.GetObject("rdxRaid5.ImeMode"), System.Windows.Forms.ImeMode)
        Me.rdxRaid5.Location = CType(resources.GetObject("rdxRaid5.Location"), System.Drawing.Point)
        Me.rdxRaid5.Name = "rdxRaid5"
        Me.rdxRaid5.RightToLeft = CType(resources.GetObject("rdxRaid5.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.rdxRaid5.Size = CType(resources.GetObject("rdxRaid5.Size"), System.Drawing.Size)
        Me.rdxRaid5.TabIndex = CType(resources.GetObject("rdxRaid5.TabIndex"), Integer)
        ' TabStop True lets the keyboard reach rdxRaid5; the arrow keys then move among the radio
        ' buttons in gbxFormat.
        Me.rdxRaid5.TabStop = True
        Me.rdxRaid5.Text = resources.GetString("rdxRaid5.Text")
        Me.rdxRaid5.TextAlign = CType(resources.GetObject("rdxRaid5.TextAlign"), System.Drawing.ContentAlignment)
        Me.rdxRaid5.Visible = CType(resources.GetObject("rdxRaid5.Visible"), Boolean)
        '
        'lb_raidsz
        '
        Me.lb_raidsz.AccessibleDescription = resources.GetString("lb_raidsz.AccessibleDescription")
        Me.lb_raidsz.AccessibleName = resources.GetString("lb_raidsz.AccessibleName")
        Me.lb_raidsz.Anchor = CType(resources.GetObject("lb_raidsz.Anchor"), System.Windows.Forms.AnchorStyles)
        ' With AutoSize on, lb_raidsz grows or shrinks with its text, so a longer caption in
        ' another culture widens it from its Location rather than clipping.
        Me.lb_raidsz.AutoSize = CType(resources.GetObject("lb_raidsz.AutoSize"), Boolean)
        Me.lb_raidsz.Dock = CType(resources.GetObject("lb_raidsz.Dock"), System.Windows.Forms.DockStyle)
        Me.lb_raidsz.Enabled = CType(resources.GetObject("lb_raidsz.Enabled"), Boolean)
        Me.lb_raidsz.Font = CType(resources.GetObject("lb_raidsz.Font"), System.Drawing.Font)
        Me.lb_raidsz.Image = CType(resources.GetObject("lb_raidsz.Image"), System.Drawing.Image)
        Me.lb_raidsz.ImageAlign = CType(resources.GetObject("lb_raidsz.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lb_raidsz.ImageIndex = CType(resources.GetObject("lb_raidsz.ImageIndex"), Integer)
        Me.lb_raidsz.ImeMode = CType(resources.GetObject("lb_raidsz.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lb_raidsz.Location = CType(resources.GetObject("lb_raidsz.Location"), System.Drawing.Point)
        Me.lb_raidsz.Name = "lb_raidsz"
        Me.lb_raidsz.RightToLeft = CType(resources.GetObject("lb_raidsz.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lb_raidsz.Size = CType(resources.GetObject("lb_raidsz.Size"), System.Drawing.Size)
        Me.lb_raidsz.TabIndex = CType(resources.GetObject("lb_raidsz.TabIndex"), Integer)
        ' The starting caption comes from the resources for the current culture.
        Me.lb_raidsz.Text = resources.GetString("lb_raidsz.Text")
        Me.lb_raidsz.TextAlign = CType(resources.GetObject("lb_raidsz.TextAlign"), System.Drawing.ContentAlignment)
        Me.lb_raidsz.Visible = CType(resources.GetObject("lb_raidsz.Visible"), Boolean)
        '
        'rdxJBOD
        '
        Me.rdxJBOD.AccessibleDescription = resources.GetString("rdxJBOD.AccessibleDescription")
        Me.rdxJBOD.AccessibleName = resources.GetString("rdxJBOD.AccessibleName")
        Me.rdxJBOD.Anchor = CType(resources.GetObject("rdxJBOD.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.rdxJBOD.Appearance = CType(resources.GetObject("rdxJBOD.Appearance"), System.Windows.Forms.Appearance)
        Me.rdxJBOD.BackgroundImage = CType(resources.GetObject("rdxJBOD.BackgroundImage"), System.Drawing.Image)
        Me.rdxJBOD.CheckAlign = CType(resources.GetObject("rdxJBOD.CheckAlign"), System.Drawing.ContentAlignment)
        Me.rdxJBOD.Dock = CType(resources.GetObject("rdxJBOD.Dock"), System.Windows.Forms.DockStyle)
        ' A missing "rdxJBOD.Enabled" key would give False and grey out this choice.
        Me.rdxJBOD.Enabled = CType(resources.GetObject("rdxJBOD.Enabled"), Boolean)
        Me.rdxJBOD.FlatStyle = CType(resources.GetObject("rdxJBOD.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.rdxJBOD.Font = CType(resources.GetObject("rdxJBOD.Font"), System.Drawing.Font)
        Me.rdxJBOD.Image = CType(resources.GetObject("rdxJBOD.Image"), System.Drawing.Image)
        Me.rdxJBOD.ImageAlign = CType(resources.GetObject("rdxJBOD.ImageAlign"), System.Drawing.ContentAlignment)
        Me.rdxJBOD.ImageIndex = CType(resources.GetObject("rdxJBOD.ImageIndex"), Integer)
        Me.rdxJBOD.ImeMode = CType(resources.GetObject("rdxJBOD.ImeMode"), System.Windows.Forms.ImeMode)
        Me.rdxJBOD.Location = CType(resources.GetObject("rdxJBOD.Location"), System.Drawing.Point)
        Me.rdxJBOD.Name = "rdxJBOD"
        Me.rdxJBOD.RightToLeft = CType(resources.GetObject("rdxJBOD.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.rdxJBOD.Size = CType(resources.GetObject("rdxJBOD.Size"), System.Drawing.Size)
        Me.rdxJBOD.TabIndex = CType(resources.GetObject("rdxJBOD.TabIndex"), Integer)
        ' TabStop is a literal True, set the same way on rdxRaid5, rdxRaid1 and rdxJBOD.
        Me.rdxJBOD.TabStop = True
        Me.rdxJBOD.Text = resources.GetString("rdxJBOD.Text")
        Me.rdxJBOD.TextAlign = CType(resources.GetObject("rdxJBOD.TextAlign"), System.Drawing.ContentAlignment)
        Me.rdxJBOD.Visible = CType(resources.GetObject("rdxJBOD.Visible"), Boolean)
        '
        'rdxRaid1
        '
        Me.rdxRaid1.AccessibleDescription = resources.GetString("rdxRaid1.AccessibleDescription")
        Me.rdxRaid1.AccessibleName = resources.GetString("rdxRaid1.AccessibleName")
        Me.rdxRaid1.Anchor = CType(resources.GetObject("rdxRaid1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.rdxRaid1.Appearance = CType(resources.GetObject("rdxRaid1.Appearance"), System.Windows.Forms.Appearance)
        Me.rdxRaid1.BackgroundImage = CType(resources.GetObject("rdxRaid1.BackgroundImage"), System.Drawing.Image)
        ' CheckAlign is read per culture, so a right-to-left layout can move the round mark to the
        ' other side of the caption.
        Me.rdxRaid1.CheckAlign = CType(resources.GetObject("rdxRaid1.CheckAlign"), System.Drawing.ContentAlignment)
        Me.rdxRaid1.Dock = CType(resources.GetObject("rdxRaid1.Dock"), System.Windows.Forms.DockStyle)
        Me.rdxRaid1.Enabled = CType(resources.GetObject("rdxRaid1.Enabled"), Boolean)
        Me.rdxRaid1.FlatStyle = CType(resources.GetObject("rdxRaid1.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.rdxRaid1.Font = CType(resources.GetObject("rdxRaid1.Font"), System.Drawing.Font)
        Me.rdxRaid1.Image = CType(resources.GetObject("rdxRaid1.Image"), System.Drawing.Image)
        Me.rdxRaid1.ImageAlign = CType(resources.GetObject("rdxRaid1.ImageAlign"), System.Drawing.ContentAlignment)
        Me.rdxRaid1.ImageIndex = CType(resources.GetObject("rdxRaid1.ImageIndex"), Integer)
        Me.rdxRaid1.ImeMode = CType(resources.GetObject("rdxRaid1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.rdxRaid1.Location = CType(resources.GetObject("rdxRaid1.Location"), System.Drawing.Point)
        Me.rdxRaid1.Name = "rdxRaid1"
        Me.rdxRaid1.RightToLeft = CType(resources.GetObject("rdxRaid1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.rdxRaid1.Size = CType(resources.GetObject("rdxRaid1.Size"), System.Drawing.Size)
        Me.rdxRaid1.TabIndex = CType(resources.GetObject("rdxRaid1.TabIndex"), Integer)
        ' Same tab behaviour as rdxRaid5 and rdxJBOD: rdxRaid1 can take focus by keyboard.
        Me.rdxRaid1.TabStop = True
        Me.rdxRaid1.Text = resources.GetString("rdxRaid1.Text")
        Me.rdxRaid1.TextAlign = CType(resources.GetObject("rdxRaid1.TextAlign"), System.Drawing.ContentAlignment)
        Me.rdxRaid1.Visible = CType(resources.GetObject("rdxRaid1.Visible"), Boolean)
        '
        'rdxRaid0
        '
        Me.rdxRaid0.AccessibleDescription = resources.GetString("rdxRaid0.AccessibleDescription")
        ' rdxRaid0 reads its accessible text from resources like its three siblings in gbxFormat.
        Me.rdxRaid0.AccessibleName = resources.GetString("rdxRaid0.AccessibleName")
        Me.rdxRaid0.Anchor = CType(resources.GetObject("rdxRaid0.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.rdxRaid0.Appearance = CType(resources.GetObject("rdxRaid0.Appearance"), System.Windows.Forms.Appearance)
        Me.rdxRaid0.BackgroundImage = CType(resources.GetObject("rdxRaid0.BackgroundImage"), System.Drawing.Image)
        Me.rdxRaid0.CheckAlign = CType(resources.GetObject("rdxRaid0.CheckAlign"), System.Drawing.ContentAlignment)
        Me.rdxRaid0.Dock = CType(resources.GetObject("rdxRaid0.Dock"), System.Windows.Forms.DockStyle)
        ' As with the other radio buttons, a missing "rdxRaid0.Enabled" key would make CType
        ' return False and disable this choice.
        Me.rdxRaid0.Enabled = CType(resources.GetObject("rdxRaid0.Enabled"), Boolean)
    End Sub

#End Region
End Class
