/*
 * These tests show the plug-in's settings windows and the agreement form, so they need a display.
 * They share the "ARES host" collection and its serial execution.
 */
using System.Windows.Forms;
using Jaltazo.ARES.Managed;
using Jaltazo.Common;
using Jaltazo.Common.Generics;
using Jaltazo.Common.WinForms;
using Xunit;

namespace Jaltazo.ARES.Tests
{
    /// <summary>
    /// The settings windows the plug-in keeps, and the agreement it asks for (needs a display).
    /// </summary>
    [Collection("ARES host")]
    public class SettingsFormsTests
    {
        [Fact]
        public void PluginClosesAllItsSettingsAlsoWhenSomeWereNeverOpened()
        {
            var plugin = SingletonBase<Plugin>.Instance;
            Assert.False(plugin.IsColorSettingsOpen());
            var colorSettings = plugin.ColorSettings;
            colorSettings.Show();
            plugin.DensitySettings.Show();
            Assert.True(plugin.IsColorSettingsOpen());
            Assert.True(plugin.isDensitySettingsOpen());

            plugin.CloseAll();

            Assert.False(plugin.IsColorSettingsOpen());
            Assert.False(plugin.isDensitySettingsOpen());
            // CloseAll drops the closed instance, and the next read of ColorSettings builds a new
            // one.
            Assert.NotSame(colorSettings, plugin.ColorSettings);
        }

        [Fact]
        public void AgreementOnceAcceptedIsNotAskedAgain()
        {
            var before = Registry.GetChoise(Const.RegistryRoot, Const.AgreementString);
            // An empty stored choice counts as not yet accepted. The saved value is written back
            // in the finally block.
            Registry.SetChoise(Const.RegistryRoot, Const.AgreementString, "");
            try
            {
                var agreement = new Agreement();
                Assert.False(agreement.IsDisposed);
                agreement.Show();
                ((Button)agreement.AcceptButton).PerformClick();
                agreement.Close();

                // After acceptance, a newly built Agreement is already disposed when its
                // constructor returns.
                Assert.True(new Agreement().IsDisposed);
            }
            finally
            {
                Registry.SetChoise(Const.RegistryRoot, Const.AgreementString, before);
            }
        }
    }
}
