namespace Sunpath
{
    internal partial class SunpathControl : System.Windows.Forms.UserControl
    {
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void pictureBox_Minus3g_MouseLeave(object sender, System.EventArgs e)
        {
            if (!this.pictureBox_Minus3g.Enabled)
                return;

            this.pictureBox_Minus3g.Image = this.imageList15x15_zegarek.Images[1];
        }

        private void pictureBox_Minus3g_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (!this.pictureBox_Minus3g.Enabled)
                return;

            this.pictureBox_Minus3g.Image = this.imageList15x15_zegarek.Images[1];
        }

        private void pictureBox_Plus3g_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (!this.pictureBox_Plus3g.Enabled)
                return;

            this.pictureBox_Plus3g.Image = this.imageList15x15_zegarek.Images[7];
        }

        private void pictureBox_Plus3g_MouseHover(object sender, System.EventArgs e)
        {
            if (!this.pictureBox_Plus3g.Enabled)
                return;

            this.pictureBox_Plus3g.Image = this.imageList15x15_zegarek.Images[6];
        }

        private void pictureBox_Plus3g_MouseLeave(object sender, System.EventArgs e)
        {
            if (!this.pictureBox_Plus3g.Enabled)
                return;

            this.pictureBox_Plus3g.Image = this.imageList15x15_zegarek.Images[5];
        }

        private void pictureBox_Plus3g_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (!this.pictureBox_Plus3g.Enabled)
                return;

            this.pictureBox_Plus3g.Image = this.imageList15x15_zegarek.Images[5];
        }

        private void pictureBox_Minus3g2_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (!this.pictureBox_Minus3g2.Enabled)
                return;

            this.pictureBox_Minus3g2.Image = this.imageList15x15_zegarek.Images[3];
        }

        private void pictureBox_Minus3g2_MouseHover(object sender, System.EventArgs e)
        {
            if (!this.pictureBox_Minus3g2.Enabled)
                return;

            this.pictureBox_Minus3g2.Image = this.imageList15x15_zegarek.Images[2];
        }

        private void pictureBox_Minus3g2_MouseLeave(object sender, System.EventArgs e)
        {
            if (!this.pictureBox_Minus3g2.Enabled)
                return;

            this.pictureBox_Minus3g2.Image = this.imageList15x15_zegarek.Images[1];
        }

        private void pictureBox_Minus3g2_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (!this.pictureBox_Minus3g2.Enabled)
                return;

            this.pictureBox_Minus3g2.Image = this.imageList15x15_zegarek.Images[1];
        }

        private void pictureBox_Plus3g2_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (!this.pictureBox_Plus3g2.Enabled)
                return;

            this.pictureBox_Plus3g2.Image = this.imageList15x15_zegarek.Images[7];
        }

        private void pictureBox_Plus3g2_MouseHover(object sender, System.EventArgs e)
        {
            if (!this.pictureBox_Plus3g2.Enabled)
                return;

            this.pictureBox_Plus3g2.Image = this.imageList15x15_zegarek.Images[6];
        }

        private void pictureBox_Plus3g2_MouseLeave(object sender, System.EventArgs e)
        {
            if (!this.pictureBox_Plus3g2.Enabled)
                return;

            this.pictureBox_Plus3g2.Image = this.imageList15x15_zegarek.Images[5];
        }

        private void pictureBox_Plus3g2_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (!this.pictureBox_Plus3g2.Enabled)
                return;

            this.pictureBox_Plus3g2.Image = this.imageList15x15_zegarek.Images[5];
        }

        private void buttonTest1_Click(object sender, System.EventArgs e)
        {
        }

        private void buttonTest2_Click(object sender, System.EventArgs e)
        {
        }

        private void pictureBoxShadows_Click(object sender, System.EventArgs e)
        {
            if (this.panelShadowsExpanded)
            {
                this.panelShadows.Height = this.panelShadowsHeader.Height;
                this.panelShadowsExpanded = false;
                this.pictureBoxShadows.Image = global::Sunpath.Properties.Resources.header_dn;
            }
            else
            {
                this.panelShadows.Height = this.panelShadowsHeader.Height + 
                    this.tableLayoutPanelShadows.Height +
                    1 + this.panelShadowsButtons.Height + 2;
                
                this.panelShadowsExpanded = true;
                this.pictureBoxShadows.Image = global::Sunpath.Properties.Resources.header_up;
            }

            this.UpdateLayout();
            this.Invalidate();
        }

        private void pictureBoxShading_Click(object sender, System.EventArgs e)
        {
            if (this.panelShadingExpanded)
            {
                this.panelShading.Height = this.panelShadingHeader.Height;
                this.panelShadingExpanded = false;
                this.pictureBoxShading.Image = global::Sunpath.Properties.Resources.header_dn;
            }
            else
            {
                this.panelShading.Height = this.panelShadingHeader.Height + 
                    this.tableLayoutPanelShadingLabels.Height + 1 + 
                    this.panelShadingButtons.Height + 2;
                
                this.panelShadingExpanded = true;
                this.pictureBoxShading.Image = global::Sunpath.Properties.Resources.header_up;
            }

            this.UpdateLayout();
            this.Invalidate();
        }

        private void mtbShadowBuildingHeight_Leave(object sender, System.EventArgs e)
        {
            environment.SetShadowBuildingHeight(this.mtbShadowBuildingHeight.Text);
            this.ShowShadowBuildingHeight();
        }

        private void mtbShadowBuildingHeight_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                environment.SetShadowBuildingHeight(this.mtbShadowBuildingHeight.Text);
                this.ShowShadowBuildingHeight();
            }
        }

        private void mtbShadowBuildingHeight_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                environment.SetShadowBuildingHeight(this.mtbShadowBuildingHeight.Text);
                this.ShowShadowBuildingHeight();
            }
        }

        private void ShowShadowBuildingHeight()
        {
            int count_buildings = environment.CurrentBuildings.Count;
            int count_selected = environment.SelectedObjectsCount;
            double height = environment.selectedBuildingsHeight;

            if ((height > 0.0 && count_buildings == count_selected))
            {
                this.mtbShadowBuildingHeight.Text = height.ToString("F2") + " m";
                this.mtbShadowBuildingHeight.Enabled = true;
            }
            else if (height == 0.0)
            {
                this.mtbShadowBuildingHeight.Text = height.ToString("F2") + " m";
                this.mtbShadowBuildingHeight.Enabled = false;
                this.mtbShadowBuildingHeight.BackColor = System.Drawing.Color.White;

            }
            else
            {
                this.mtbShadowBuildingHeight.Text = "*VARIES*";
                this.mtbShadowBuildingHeight.Enabled = true;
            }
        }

        private void ShowShadingBlocksHeight()
        {
            int count_blocks = environment.CurrentShadingBlocks.Count;
            int count_selected = environment.SelectedObjectsCount;
            double height = environment.selectedShadingBlocksHeight;

            if ((height > 0.0 && count_blocks == count_selected))
            {
                this.mtbShadingHeight.Text = height.ToString("F2") + " m";
                this.mtbShadingHeight.Enabled = true;
            }
            else if (height == 0.0)
            {
                this.mtbShadingHeight.Text = height.ToString("F2") + " m";
                this.mtbShadingHeight.Enabled = false;
                this.mtbShadingHeight.BackColor = System.Drawing.Color.White;

            }
            else
            {
                this.mtbShadingHeight.Text = "*VARIES*";
                this.mtbShadingHeight.Enabled = true;
            }
        }

        private void mtbShadingHeight_Leave(object sender, System.EventArgs e)
        {
            this.environment.SetShadingHeight(this.mtbShadingHeight.Text);
            this.ShowShadingBlocksHeight();
        }

        private void mtbShadingHeight_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                this.environment.SetShadingHeight(this.mtbShadingHeight.Text);
                this.ShowShadingBlocksHeight();
            }
        }

        private void mtbShadingHeight_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                this.environment.SetShadingHeight(this.mtbShadingHeight.Text);
                this.ShowShadingBlocksHeight();
            }
        }

        private void pictureBox_ShadowColors_Click(object sender, System.EventArgs e)
        {
            ShadowsOptionsDlg dlg = new ShadowsOptionsDlg();
            dlg.ShowDialog();
        }

        private void pictureBox_ShadowsMap_Click(object sender, System.EventArgs e)
        {
            Gssoft.Gscad.ApplicationServices.Document doc = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;

            doc.SendStringToExecute("LSOvershadowingMap ", true, false, true);
        }

        private void pictureBox_ShadowsContour_Click(object sender, System.EventArgs e)
        {
            Gssoft.Gscad.ApplicationServices.Document doc = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;

            doc.SendStringToExecute("LSShadowsContours ", true, false, true);
        }

        private void pictureBox_MarkBuilding_Click(object sender, System.EventArgs e)
        {
            Gssoft.Gscad.ApplicationServices.Document doc = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;

            doc.SendStringToExecute("LSMarkAsBuilding ", true, false, true);
        }

        private void pictureBox_RemoveMap_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_RemoveMap.Image = global::Sunpath.Properties.Resources.remove_maps___wciśnięty;
        }

        private void pictureBox_RemoveMap_MouseHover(object sender, System.EventArgs e)
        {
            this.pictureBox_RemoveMap.Image = global::Sunpath.Properties.Resources.remove_maps___podświetlony;
        }

        private void pictureBox_RemoveMap_MouseLeave(object sender, System.EventArgs e)
        {
            this.pictureBox_RemoveMap.Image = global::Sunpath.Properties.Resources.remove_maps___normalny;
        }

        private void pictureBox_RemoveMap_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_RemoveMap.Image = global::Sunpath.Properties.Resources.remove_maps___normalny;
        }

        private void pictureBox_UnmarkBuilding_Click(object sender, System.EventArgs e)
        {
            Gssoft.Gscad.ApplicationServices.Document doc = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;

            doc.SendStringToExecute("LSRemoveBuildingMark ", true, false, true);
        }

        private void pictureBox_ShadowColors_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_ShadowColors.Image = global::Sunpath.Properties.Resources._07_legenda_edycja___wciśnięty;
        }

        private void pictureBox_ShadowColors_MouseHover(object sender, System.EventArgs e)
        {
            this.pictureBox_ShadowColors.Image = global::Sunpath.Properties.Resources._07_legenda_edycja___podświetlony;
        }

        private void pictureBox_ShadowColors_MouseLeave(object sender, System.EventArgs e)
        {
            this.pictureBox_ShadowColors.Image = global::Sunpath.Properties.Resources._07_legenda_edycja___normalny;
        }

        private void pictureBox_ShadowColors_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_ShadowColors.Image = global::Sunpath.Properties.Resources._07_legenda_edycja___normalny;
        }

        private void pictureBox_ShadowsMap_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_ShadowsMap.Image = global::Sunpath.Properties.Resources._06_generuj_mapę_cieni___wciśnięty;
        }

        private void pictureBox_ShadowsMap_MouseHover(object sender, System.EventArgs e)
        {
            this.pictureBox_ShadowsMap.Image = global::Sunpath.Properties.Resources._06_generuj_mapę_cieni___podświetlony;
        }

        private void pictureBox_ShadowsMap_MouseLeave(object sender, System.EventArgs e)
        {
            this.pictureBox_ShadowsMap.Image = global::Sunpath.Properties.Resources._06_generuj_mapę_cieni___normalny;
        }

        private void pictureBox_ShadowsMap_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_ShadowsMap.Image = global::Sunpath.Properties.Resources._06_generuj_mapę_cieni___normalny;
        }

        private void pictureBox_ShadowsContour_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_ShadowsContour.Image = global::Sunpath.Properties.Resources._05_generuj_mapę_cieni_kontur___wciśnięty;
        }

        private void pictureBox_ShadowsContour_MouseHover(object sender, System.EventArgs e)
        {
            this.pictureBox_ShadowsContour.Image = global::Sunpath.Properties.Resources._05_generuj_mapę_cieni_kontur___podświetlony;
        }

        private void pictureBox_ShadowsContour_MouseLeave(object sender, System.EventArgs e)
        {
            this.pictureBox_ShadowsContour.Image = global::Sunpath.Properties.Resources._05_generuj_mapę_cieni_kontur___normalny;
        }

        private void pictureBox_ShadowsContour_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_ShadowsContour.Image = global::Sunpath.Properties.Resources._05_generuj_mapę_cieni_kontur___normalny;
        }


        private void pictureBox_UnmarkBuilding_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_UnmarkBuilding.Image = global::Sunpath.Properties.Resources._04_wykasuj_obwiednie___wciśnięty;
        }

        private void pictureBox_UnmarkBuilding_MouseHover(object sender, System.EventArgs e)
        {
            this.pictureBox_UnmarkBuilding.Image = global::Sunpath.Properties.Resources._04_wykasuj_obwiednie___podświetlony;
        }

        private void pictureBox_UnmarkBuilding_MouseLeave(object sender, System.EventArgs e)
        {
            this.pictureBox_UnmarkBuilding.Image = global::Sunpath.Properties.Resources._04_wykasuj_obwiednie___normalny;
        }

        private void pictureBox_UnmarkBuilding_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_UnmarkBuilding.Image = global::Sunpath.Properties.Resources._04_wykasuj_obwiednie___normalny;
        }

        private void pictureBox_MarkBuilding_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_MarkBuilding.Image = global::Sunpath.Properties.Resources._03_wskaż_obwiednię___wciśnięty;
        }

        private void pictureBox_MarkBuilding_MouseHover(object sender, System.EventArgs e)
        {
            this.pictureBox_MarkBuilding.Image = global::Sunpath.Properties.Resources._03_wskaż_obwiednię___podświetlony;
        }

        private void pictureBox_MarkBuilding_MouseLeave(object sender, System.EventArgs e)
        {
            this.pictureBox_MarkBuilding.Image = global::Sunpath.Properties.Resources._03_wskaż_obwiednię___normalny;
        }

        private void pictureBox_MarkBuilding_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_MarkBuilding.Image = global::Sunpath.Properties.Resources._03_wskaż_obwiednię___normalny;
        }


        private void pictureBox_InsertShadingBlock_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_InsertShadingBlock.Image = global::Sunpath.Properties.Resources._08_przesłanianie___wciśnięty;
        }

        private void pictureBox_InsertShadingBlock_MouseHover(object sender, System.EventArgs e)
        {
            this.pictureBox_InsertShadingBlock.Image = global::Sunpath.Properties.Resources._08_przesłanianie___podświetlony;
        }

        private void pictureBox_InsertShadingBlock_MouseLeave(object sender, System.EventArgs e)
        {
            this.pictureBox_InsertShadingBlock.Image = global::Sunpath.Properties.Resources._08_przesłanianie___normalny;
        }

        private void pictureBox_InsertShadingBlock_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.pictureBox_InsertShadingBlock.Image = global::Sunpath.Properties.Resources._08_przesłanianie___normalny;
        }

        private void pictureBox_InsertShadingBlock_Click(object sender, System.EventArgs e)
        {
            Gssoft.Gscad.ApplicationServices.Document doc = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;

            doc.SendStringToExecute("LSInsertBlockOcc ", true, false, true);
        }

        private void button1_Click(object sender, System.EventArgs e)
        {
            Gssoft.Gscad.ApplicationServices.Document doc = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;

           doc.SendStringToExecute("SUNPATHREGISTER ", true, false, true);
        }

        private void chkPlayground_CheckedChanged(object sender, System.EventArgs e)
        {
            this.environment.playground = chkPlayground.Checked;

            if (chkPlayground.Checked)
            {
                // save timing time before
                this.prev_cbHourRangeFrom = cbHourRangeFrom.SelectedItem as string;
                this.prev_cbHourRangeTo = cbHourRangeTo.SelectedItem as string;

                cbHourRangeTo.SelectedItem = "17:00";
                cbHourRangeFrom.SelectedItem = "10:00";
                cbHourRangeTo.SelectedItem = "16:00";

                cbHourRangeFrom.Enabled = false;
                cbHourRangeTo.Enabled = false;
            }
            else
            {
                cbHourRangeTo.SelectedItem = "17:00";
                cbHourRangeFrom.SelectedItem = prev_cbHourRangeFrom;
                cbHourRangeTo.SelectedItem = prev_cbHourRangeTo;

                cbHourRangeFrom.Enabled = true;
                cbHourRangeTo.Enabled = true;
            }
        }

        private void cbHourRangeFrom_SelectedValueChanged(object sender, System.EventArgs e)
        {
            if (!this.initialized)
                return;

            if (this.updating)
                return;

            // New value is smaller than end hour?
            int startTime = int.Parse((cbHourRangeFrom.SelectedItem as string).Substring(0, 2));
            if (startTime <= this.environment.shadowEndTime)
            {
                this.environment.shadowStartTime = startTime;
                return;
            }

            // Clamp start-time to end-time
            this.updating = true;
            this.environment.shadowStartTime = this.environment.shadowEndTime;
            this.cbHourRangeFrom.SelectedItem = this.cbHourRangeTo.SelectedItem;
            this.updating = false;
        }

        private void cbHourRangeTo_SelectedValueChanged(object sender, System.EventArgs e)
        {
            if (!this.initialized)
                return;

            if (this.updating)
                return;

            // New value is Greater than start hour?
            int endTime = int.Parse((cbHourRangeTo.SelectedItem as string).Substring(0, 2));
            if (endTime >= this.environment.shadowStartTime)
            {
                this.environment.shadowEndTime = endTime;
                return;
            }

            // Clamp end-time to start-time
            this.updating = true;
            this.environment.shadowEndTime = this.environment.shadowStartTime;
            this.cbHourRangeTo.SelectedItem = this.cbHourRangeFrom.SelectedItem;
            this.updating = false;
        }

        private void pictureBox_InsertTriangles_Click(object sender, System.EventArgs e)
        {
            Gssoft.Gscad.ApplicationServices.Document doc = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;

            doc.SendStringToExecute("LSInsertTriangles ", true, false, true);
        }

        private void pictureBox_Help_Click(object sender, System.EventArgs e)
        {
            Gssoft.Gscad.ApplicationServices.Document doc = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;

            doc.SendStringToExecute("LSHelp ", true, false, true);           
        }

        private void pictureBox_RemoveMap_Click(object sender, System.EventArgs e)
        {
            Gssoft.Gscad.ApplicationServices.Document doc = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;

            doc.SendStringToExecute("LSRemoveMaps ", true, false, true);        
        }
    }
}
