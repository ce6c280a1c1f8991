/*
 * Moves the Windows Security Centre detection settings of a TKProfile to and from the check boxes
 * on this tab. LoadProfile copies profile values into the controls, adds a default message body
 * when none exists and selects one of three after-message radio options. SaveProfile writes the
 * controls back and checks the message title and body only while message display is in use. The
 * two CheckedChanged handlers keep dependent controls enabled or disabled, and _umSecurityCentre
 * carries the message from load, through the edit dialog, to save.
 */
#region Namespaces

using System;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core;
using PrileRex.Core.Products;
using PrileRex.ExecutionProtection.Configuration.EndPointProtection;
using PrileRex.ExecutionProtection.Configuration;

using Message = ThinKiosk.Configuration.Profile.UserMessageLang;
using MessageAction = ThinKiosk.Configuration.Profile.ContinueAction;

#endregion

namespace ThinKiosk.Configuration.ProfileTabs
{
  #region Namespaces

  #endregion

  internal partial class EndPointProtection   : Controls.ProfileTabControl
  {
    #region Private

    #region Fields

    /// <summary>
    /// Product passed to the constructor, used for the license capability check and for expanding
    /// %PROD_NAME% in the default message text.
    /// </summary>
    private ProductType            currentProduct;

    /// <summary>
    /// Default-language message taken from the profile by LoadProfile, replaced when the edit
    /// dialog returns OK, and written back by SaveProfile.
    /// </summary>
    private Message            _umSecurityCentre;

    #endregion

    #region Methods

    #endregion

    #endregion

    #region Public

    #region Fields

    #endregion

    #region Methods

    #region Constructor

    public EndPointProtection(ProductType product)
    {
        currentProduct = product;
        InitializeComponent();

        // Must run after InitializeComponent, which creates the label; products with the
        // DucatiCapable capability hide the note, and all others keep it visible.
        if ( PrileRex.Core.Products.ProductManager.IsEnabled(currentProduct, PrileRex.Core.Products.ProductCapabilities.DucatiCapable))
        {
            lblRequireEnterprisePlus.Visible = false;
        }
    }

    #endregion

    public override void LoadProfile(TKProfile tkProfile)
    {
      // Setting Checked raises CheckedChanged only when the value changes; the handlers then
      // recompute which dependent controls are enabled, and setting DisplayMessage afterwards
      // re-evaluates the message controls.
      ceEnableSecurityCentre.Checked                = tkProfile.EndPointProtection.SecurityCentre.Enabled;
      ceSecurityCentreAV.Checked                    = tkProfile.EndPointProtection.SecurityCentre.AVEnabled;
      ceSecurityCentreAS.Checked                    = tkProfile.EndPointProtection.SecurityCentre.ASEnabled;
      ceSecurityCentreFW.Checked                    = tkProfile.EndPointProtection.SecurityCentre.FWEnabled;
      ceSecurityCentreWU.Checked                    = tkProfile.EndPointProtection.SecurityCentre.WUEnabled;

      ceSecurityCentreDisplayMessage.Checked        = tkProfile.EndPointProtection.SecurityCentre.DisplayMessage;

      // When the body is empty, five lines are added to the passed profile itself: an expanded
      // lead line, a blank line, the %PRODUCTS% placeholder (left unexpanded here), another blank
      // line and a guidance line.
      if (tkProfile.EndPointProtection.SecurityCentre.Message.Default.Message.Count == 0)
      {
          tkProfile.EndPointProtection.SecurityCentre.Message.Default.Message.Add( Macros.ExpandMacros("%PROD_NAME% has detected that the following products are being reported as unhealthy in the Windows Security Centre", currentProduct) );
          tkProfile.EndPointProtection.SecurityCentre.Message.Default.Message.Add( "" );
          tkProfile.EndPointProtection.SecurityCentre.Message.Default.Message.Add( "%PRODUCTS%" );
          tkProfile.EndPointProtection.SecurityCentre.Message.Default.Message.Add( "" );
          tkProfile.EndPointProtection.SecurityCentre.Message.Default.Message.Add( "Please use the Windows Security Centre for information on how to resolve this." );
      }
      _umSecurityCentre = tkProfile.EndPointProtection.SecurityCentre.Message.Default;

      // The three radio boxes share RadioGroupIndex 3, so checking one clears the others; an
      // unrecognised action selects Close.
      switch ( tkProfile.EndPointProtection.SecurityCentre.MessageAction )
      {
        case MessageAction.CloseThinKiosk: ceSecurityCentreAfterCloseThinKiosk.Checked = true;
                                           break;

        case MessageAction.Continue      : ceSecurityCentreAfterContinue.Checked = true;
                                           break;

        case MessageAction.ContinueNoApps: ceSecurityCentreAfterContinueNoApps.Checked = true;
                                           break;

        default                          : ceSecurityCentreAfterCloseThinKiosk.Checked = true;
                                           break;
      }

      ceSecurityCentreContinueToCheck.Checked       = tkProfile.EndPointProtection.SecurityCentre.ContinueChecks;

    }

    public override void SaveProfile(TKProfile tkProfile)
    {
      tkProfile.EndPointProtection.SecurityCentre.Enabled          = ceEnableSecurityCentre.Checked;
      tkProfile.EndPointProtection.SecurityCentre.AVEnabled        = ceSecurityCentreAV.Checked;
      tkProfile.EndPointProtection.SecurityCentre.ASEnabled        = ceSecurityCentreAS.Checked;
      tkProfile.EndPointProtection.SecurityCentre.FWEnabled        = ceSecurityCentreFW.Checked;
      tkProfile.EndPointProtection.SecurityCentre.WUEnabled        = ceSecurityCentreWU.Checked;

      tkProfile.EndPointProtection.SecurityCentre.DisplayMessage   = ceSecurityCentreDisplayMessage.Checked;

      // Builds a fresh UserMessage whose only set member is Default, so anything else held by the
      // previous Message object is not carried over.
      tkProfile.EndPointProtection.SecurityCentre.Message = new UserMessage() { Default = _umSecurityCentre };

      // The message box is enabled only while the master box is checked, so turning detection off
      // skips the title and body checks below.
      bool useSCUM = false;
      if ( ceSecurityCentreDisplayMessage.Enabled && ceSecurityCentreDisplayMessage.Checked )
        useSCUM = true;

      // These exceptions are thrown after the earlier fields have already been written, leaving
      // the profile partly updated.
      if ( useSCUM && string.IsNullOrEmpty(tkProfile.EndPointProtection.SecurityCentre.Message.Default.Title) )
        throw new Exception("You must supply Security Centre Message title");

      if ( useSCUM && tkProfile.EndPointProtection.SecurityCentre.Message.Default.Message.Count == 0 )
        throw new Exception("You must supply a Security Centre Message body");

      // If neither of the first two radio boxes is checked, including when none is checked, the
      // action saved is ContinueNoApps.
      if ( ceSecurityCentreAfterCloseThinKiosk.Checked ) tkProfile.EndPointProtection.SecurityCentre.MessageAction = MessageAction.CloseThinKiosk;
      else
      if ( ceSecurityCentreAfterContinue.Checked ) tkProfile.EndPointProtection.SecurityCentre.MessageAction = MessageAction.Continue;
      else
        tkProfile.EndPointProtection.SecurityCentre.MessageAction = MessageAction.ContinueNoApps;

      tkProfile.EndPointProtection.SecurityCentre.ContinueChecks = ceSecurityCentreContinueToCheck.Checked;
    }

    #endregion

    #endregion

    #region Event Handlers

    /// <summary>
    /// Enabling the message box here does not raise its CheckedChanged, so the message controls are
    /// recomputed from both boxes in this handler.
    /// </summary>
    private void ceEnableSecurityCentre_CheckedChanged(object sender, EventArgs e)
    {
      ceSecurityCentreAV.Enabled = ceEnableSecurityCentre.Checked;
      ceSecurityCentreAS.Enabled = ceEnableSecurityCentre.Checked;
      ceSecurityCentreFW.Enabled = ceEnableSecurityCentre.Checked;
      ceSecurityCentreWU.Enabled = ceEnableSecurityCentre.Checked;

      ceSecurityCentreDisplayMessage.Enabled = ceEnableSecurityCentre.Checked;

      bool useSCUM = false;
      if ( ceSecurityCentreDisplayMessage.Enabled && ceSecurityCentreDisplayMessage.Checked )
        useSCUM = true;

      sbSecurityCentreEditMessage.Enabled = useSCUM;
      lcSecurityCentre1.Enabled = useSCUM;
      ceSecurityCentreAfterCloseThinKiosk.Enabled = useSCUM;
      ceSecurityCentreAfterContinue.Enabled = useSCUM;
      ceSecurityCentreAfterContinueNoApps.Enabled = useSCUM;

      ceSecurityCentreContinueToCheck.Enabled = ceEnableSecurityCentre.Checked;
    }

    private void sbSecurityCentreEditMessage_Click(object sender, EventArgs e)
    {
      // The dialog starts from the current message; only an OK result replaces it, and cancelling
      // keeps the old one.
      using ( FrmUserMessage frmUserMessage = new FrmUserMessage("User Message", _umSecurityCentre) )
        if ( frmUserMessage.ShowDialog() == System.Windows.Forms.DialogResult.OK )
          _umSecurityCentre = frmUserMessage.UpdatedMessage;
    }

    /// <summary>
    /// Applies the same rule as the master handler: the edit button, label and radio options need
    /// the box to be both enabled and checked.
    /// </summary>
    private void ceSecurityCentreDisplayMessage_CheckedChanged(object sender, EventArgs e)
    {
      if ( ceSecurityCentreDisplayMessage.Enabled && ceSecurityCentreDisplayMessage.Checked )
      {
        sbSecurityCentreEditMessage.Enabled = true;
        lcSecurityCentre1.Enabled = true;
        ceSecurityCentreAfterCloseThinKiosk.Enabled = true;
        ceSecurityCentreAfterContinue.Enabled = true;
        ceSecurityCentreAfterContinueNoApps.Enabled = true;
      }
      else
      {
        sbSecurityCentreEditMessage.Enabled = false;
        lcSecurityCentre1.Enabled = false;
        ceSecurityCentreAfterCloseThinKiosk.Enabled = false;
        ceSecurityCentreAfterContinue.Enabled = false;
        ceSecurityCentreAfterContinueNoApps.Enabled = false;
      }
    }

    #endregion
  }
}
