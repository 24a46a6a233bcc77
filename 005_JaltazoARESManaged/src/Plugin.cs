/*
 * Keeps one shared instance that owns the plugin's four settings forms and the service host for
 * IJaltazoARESService. Each form property recreates its form when the field is null or the form
 * has been disposed, so callers always get a live form. Initialize starts the service host and
 * Terminate closes it. The open checks and CloseAll read the fields directly, so the matching
 * properties must have been read first.
 */
using System;
using System.ServiceModel;
using System.Windows.Forms;
using Jaltazo.Common;
using Jaltazo.Common.Enumerations;
using Jaltazo.Common.Generics;
using Jaltazo.Common.Services;
using Jaltazo.Common.Services.ARES;
using Jaltazo.Common.WinForms;

namespace Jaltazo.ARES.Managed
{
    public class Plugin : SingletonBase<Plugin>
    {
        public static bool DoLog;
        
        private DensitySettings densitySettings;
        private CoordinateSystem coordinateSystem;
        private ColorSettings colorSettings;
        private FeatureExtraction featureExtraction;
        private ServiceHost serviceHost;

        private Plugin()
        {
        }

        /// <summary>
        /// Reads the field, not the property, so ColorSettings must have been accessed before, or
        /// this throws NullReferenceException.
        /// </summary>
        public bool IsColorSettingsOpen()
        {
            return this.colorSettings.IsOpen();
        }

        /// <summary>
        /// Same precondition as IsColorSettingsOpen, for DensitySettings.
        /// </summary>
        public bool isDensitySettingsOpen()
        {
            return this.densitySettings.IsOpen();
        }

        /// <summary>
        /// A form that was closed and disposed is replaced by a new one on the next read; the other
        /// three properties follow the same rule.
        /// </summary>
        public CoordinateSystem CoordinateSystem
        {
            get
            {
                if (this.coordinateSystem == null || this.coordinateSystem.IsDisposed)
                {
                    this.coordinateSystem = new CoordinateSystem();
                }

                return this.coordinateSystem;
            }
        }

        public DensitySettings DensitySettings
        {
            get
            {
                if (this.densitySettings == null || this.densitySettings.IsDisposed)
                {
                    this.densitySettings = new DensitySettings();
                }

                return densitySettings;
            }
        }

        public ColorSettings ColorSettings
        {
            get
            {
                if (this.colorSettings == null || this.colorSettings.IsDisposed)
                {
                    this.colorSettings = new ColorSettings();
                }

                return colorSettings;
            }
        }

        public FeatureExtraction FeatureExtraction
        {
            get
            {
                if (this.featureExtraction == null || this.featureExtraction.IsDisposed)
                {
                    this.featureExtraction = new FeatureExtraction();
                }

                return featureExtraction;
            }
        }       

        /// <summary>
        /// Calls CloseForm on all four fields without null checks, so each form must already have
        /// been created through its property.
        /// </summary>
        public void CloseAll()
        {
            this.colorSettings.CloseForm();
            this.densitySettings.CloseForm();
            this.coordinateSystem.CloseForm();
            this.featureExtraction.CloseForm();            
        }

        public void DoAgreement()
        {
            var agreement = new Agreement();

            // Agreement may dispose itself during construction; in that case no dialog is shown.
            if (!agreement.IsDisposed)
            {
                agreement.ShowDialog();
            }
        }

        public void Initialize()
        {
            try
            {
                // On success, serviceHost holds the started host that Terminate later closes.
                Utilities.StartService<IJaltazoARESService>(ref this.serviceHost, typeof(Services.JaltazoARESService));
            }
            catch (Exception)
            {
                // Clearing the host makes Terminate skip Close. The warning below appears only
                // when the TrinityLocal install directory string is non-empty.
                this.serviceHost = null;

                // show a warning if we are trinity and there's already an hostService on
                if (Registry.GetInstallDir(JaltazoKind.TrinityLocal).Length > 0)
                {
                    MessageBox.Show(
                        "ATTENTION Jaltazo.Browser works only on first instance of ARES.",
                        "Jaltazo for ARES",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning);
                }
            }
        }

        public void Terminate()
        {
            if (this.serviceHost != null)
            {
                this.serviceHost.Close();
            }
        }
    }
}
