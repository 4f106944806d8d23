using System;
using MGCPCB;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
using System.Drawing;
using SysMath = System.Math;
using System.Collections;
using System.IO;
using System.Collections.Generic;
using LogicNP.CryptoLicensing;
using System.Security.Cryptography;
using System.Text;


namespace RF_and_Power_Pin_Exit
{
    public partial class Main_Form : System.Windows.Forms.Form
    {
        public Main_Form()
        {
            Load += new System.EventHandler(Main_FormLoad);
            InitializeComponent();
        }

        public void Main_FormLoad(object sender, System.EventArgs e)
        {
            if (get_license() == false)
            {
                Close();
                return;
            }

            if (System.IntPtr.Size == 4)
                Text = Text + " X86";
            else if (System.IntPtr.Size == 8)
                Text = Text + " X64";
            Visible = false;

            Automation_Module.proceed = true;
            Automation_Module.get_id_and_mglaunch();
            if (Automation_Module.proceed == false)
            {
                Interaction.MsgBox("Unable to find registry keys needed for automation access to EXpedition.", Microsoft.VisualBasic.Constants.vbOKOnly);
                Close();
            }

            Automation_Module.MGCPCB_Connect();
            if (Automation_Module.proceed == false)
            {
                Interaction.MsgBox("Unable to connect to the EXpedition session.", Microsoft.VisualBasic.Constants.vbOKOnly);
                Close();
            }

            if (Automation_Module.pcb_running == true)
            {
                Automation_Module.proceed = true;
                mod_public_items.side_exit = false;
                Automation_Module.gui = Automation_Module.app.Gui;
                go();
            }

            Close();
        }

        public bool get_license()
        {
            string PublicModulus = "AAAGgAGpQmWsnYrl1+L2OASEIe60SklbC743p3zYHCGngN9SVVrUg9QULULwv8ckU1GmND4xDjwoHZovMqukwd25C7E3JNRWbtMfDx5N7UPB0CM9Wgg6GS9zXCTdmB3DrSh7YSQV2ObKIz2h2mCeHIq0Don8YoiNdq0qwTC79Wd5p0PLoTiuFP5NZuewu+Dm6/gv+NuuapidsFxB8sQk0CTUpoaCleCooISSk4fpILQTiPVh0eHMrNWhZix+vfKmgn8qNQB3ON1y8IPOoHyIuIH9UxyCRK5u7cZD/+hELr21ptxv0A67zrhe30EZBXlH8MOVxAPviUBDQq4//SLW/88CFZjBB6AEBIKZaOxS4HZ1FIb1sJKB4w+MSeDsVJnrsqrw3qVAnERrW/uMF+3BnF1F8PFm3FOk91EatbCvSg6KzI5u8FuJQJwVa0g+NH44OMtk4gaoQvjyJ+B8/Co+xKG6HWT6EKazFgjH1eHVDkiSvcagnk41r4Tnnq/vdCGenvAheG0DAAEAAQ==";
            SHA512CryptoServiceProvider SHA512 = new SHA512CryptoServiceProvider();
            ArrayList arr_lic_creator_lines = new ArrayList();
            string[] split_line;

            string path;
            string path_file;
            string license_code = "";
            string computed_username = System.Environment.UserName;
            int i;

            // get location of lic_creator file.
            path = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + "\\ObroRix";
            if (Directory.Exists(path))
            {
                path_file = path + "\\Obrorix_License.txt";
                if (File.Exists(path_file))
                {
                    arr_lic_creator_lines = Automation_Module.read_file(path_file);

                    for (i = 0; i <= arr_lic_creator_lines.Count - 1; i++)
                    {
                        if (Strings.InStr(arr_lic_creator_lines[i].ToString(), "lic_code\t", CompareMethod.Binary) == 1)
                        {
                            split_line = Strings.Split(arr_lic_creator_lines[i].ToString(), "\t", -1, CompareMethod.Binary);
                            license_code = split_line[1].ToString();
                        }
                    }
                }
            }

            // if no license code was found, let the user know this.
            if (license_code == "")
            {
                Interaction.MsgBox("No license code has been applied.  Please use the ObroRix Licensing tool to apply your license code.", Microsoft.VisualBasic.Constants.vbOKOnly);
                return false;
            }
            else
            {
                CryptoLicense license = new CryptoLicense(license_code,PublicModulus);
                if (!string.IsNullOrEmpty(license.UserData))
                {
                    string ud = license.UserData;
                    string un = System.Environment.UserName;
           
                    byte[] bret = SHA512.ComputeHash(Encoding.ASCII.GetBytes(un));
                    string ascUN = "";
                    foreach (byte val in bret)
                    {
                        ascUN += val.ToString("x2");
                    }

                    if (ascUN != ud)
                    {
                        System.Windows.Forms.MessageBox.Show(this,"User data in license code not valid.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return false;
                    }
                }
                else
                {
                    System.Windows.Forms.MessageBox.Show(this, "No user data in License Code.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return false;
                }

                switch (license.Status)
                {
                    case LogicNP.CryptoLicensing.LicenseStatus.Valid:
                        break;
                    case LogicNP.CryptoLicensing.LicenseStatus.Expired:
                        System.Windows.Forms.MessageBox.Show(this, "Your license has expired.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return false;
                    default:
                        System.Windows.Forms.MessageBox.Show(this, "License validation failed.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return false;
                }

                if (!license.IsFeaturePresentEx(1))
                {
                    // output error message
                    System.Windows.Forms.MessageBox.Show(this, "Your license does not include this feature.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return false;
                }

                Text = Text + "\t     Licensed to " + computed_username + "; expires " + license.DateExpires.ToString("MM/dd/yyyy");

                return true;
            }
        }

        public void go()
        {
            ArrayList tary = new ArrayList();

            string tstr;

            mod_public_items.file_path = Automation_Module.doc.Path + "\\Config\\RF_and_Power_Pin_Exit_Configuration.txt";

            if (File.Exists(mod_public_items.file_path) == false)
                Interaction.MsgBox("You need to set the configuration before using this tool. Use the RF / Power Pin Exit Configuration Utility.", Microsoft.VisualBasic.Constants.vbOKOnly);
            else
            {
                mod_public_items.add_bend = false;
                mod_public_items.trace_width = 0;

                tary = Automation_Module.read_file(mod_public_items.file_path);

                int indx;
                string[] split_str_ary;

                for (indx = 0; indx <= tary.Count - 1; indx++)
                {
                    if (Strings.InStr(Conversions.ToString(tary[indx]), "mode", CompareMethod.Binary) == 1)
                    {
                        split_str_ary = Strings.Split(Conversions.ToString(tary[indx]), "\t", -1, CompareMethod.Binary);
                        mod_public_items.mode = Conversions.ToInteger(split_str_ary[1]);
                        if (mod_public_items.mode == 0)
                        {
                            mod_public_items.set_angle = Conversions.ToDouble(tary[indx + 1]);
                            mod_public_items.set_distance = 0;
                        }
                        else if (mod_public_items.mode == 1)
                        {
                            mod_public_items.set_distance = Conversions.ToDouble(tary[indx + 1]);
                            mod_public_items.set_angle = 0;
                        }
                    }
                    if (Strings.InStr(Conversions.ToString(tary[indx]), "bend_direction", CompareMethod.Binary) == 1)
                    {
                        mod_public_items.add_bend = true;
                    }
                    if (Strings.InStr(Conversions.ToString(tary[indx]), "width_override", CompareMethod.Binary) == 1)
                    {
                        mod_public_items.width_override = true;
                        split_str_ary = Strings.Split(Conversions.ToString(tary[indx]), "\t", -1, CompareMethod.Binary);
                        mod_public_items.trace_width = Conversions.ToDouble(split_str_ary[1]);
                    }
                    if (Strings.InStr(Conversions.ToString(tary[indx]), "Extension", CompareMethod.Binary) == 1)
                    {
                        split_str_ary = Strings.Split(Conversions.ToString(tary[indx]), "\t", -1, CompareMethod.Binary);
                        mod_public_items.extension = Conversions.ToDouble(split_str_ary[1]);
                    }
                    if (Strings.InStr(Conversions.ToString(tary[indx]), "Side Exit", CompareMethod.Binary) == 1)
                    {
                        split_str_ary = Strings.Split(Conversions.ToString(tary[indx]), "\t", -1, CompareMethod.Binary);
                        mod_public_items.side_exit_dir = Conversions.ToInteger(split_str_ary[1]);
                        mod_public_items.side_exit = true;
                    }
                    if (Strings.InStr(Conversions.ToString(tary[indx]), "end_cap", CompareMethod.Binary) == 1)
                    {
                        split_str_ary = Strings.Split(Conversions.ToString(tary[indx]), "\t", -1, CompareMethod.Binary);
                        if (Conversions.ToDouble(split_str_ary[1]) == 1)
                            Automation_Module.end_cap = true;
                        else
                        {
                            Automation_Module.end_cap = false;
                        }
                    }
                    if (Strings.InStr(Conversions.ToString(tary[indx]), "include_sm_pad", CompareMethod.Binary) == 1)
                    {
                        split_str_ary = Strings.Split(Conversions.ToString(tary[indx]), "\t", -1, CompareMethod.Binary);
                        if (Conversions.ToDouble(split_str_ary[1]) == 1)
                            mod_public_items.include_sm_pad = true;
                        else
                        {
                            mod_public_items.include_sm_pad = false;
                        }
                    }
                    if (Strings.InStr(Conversions.ToString(tary[indx]), "taper_down", CompareMethod.Binary) == 1)
                    {
                        split_str_ary = Strings.Split(Conversions.ToString(tary[indx]), "\t", -1, CompareMethod.Binary);
                        if (Conversions.ToDouble(split_str_ary[1]) == 1)
                            mod_public_items.taper_down = true;
                        else
                        {
                            mod_public_items.taper_down = false;
                        }
                    }
                }
                if (mod_public_items.add_bend == true)
                {
                    for (indx = 0; indx <= tary.Count - 1; indx++)
                    {
                        if (Strings.InStr(Conversions.ToString(tary[indx]), "bend_angle", CompareMethod.Binary) == 1)
                        {
                            split_str_ary = Strings.Split(Conversions.ToString(tary[indx]), "\t", -1, CompareMethod.Binary);
                            mod_public_items.bend_angle = Conversions.ToDouble(split_str_ary[1]);
                        }
                        if (Strings.InStr(Conversions.ToString(tary[indx]), "bend_radius", CompareMethod.Binary) == 1)
                        {
                            split_str_ary = Strings.Split(Conversions.ToString(tary[indx]), "\t", -1, CompareMethod.Binary);
                            mod_public_items.bend_radius = Conversions.ToDouble(split_str_ary[1]);
                        }
                        if (Strings.InStr(Conversions.ToString(tary[indx]), "bend_direction", CompareMethod.Binary) == 1)
                        {
                            split_str_ary = Strings.Split(Conversions.ToString(tary[indx]), "\t", -1, CompareMethod.Binary);
                            mod_public_items.bend_direction = split_str_ary[1];
                        }
                    }
                }
                tstr = "mode: " + Conversions.ToString(mod_public_items.mode) + "\r\n";
                tstr = tstr + "set_angle: " + Conversions.ToString(mod_public_items.set_angle) + "\r\n";
                tstr = tstr + "set_distance: " + Conversions.ToString(mod_public_items.set_distance) + "\r\n";
                tstr = tstr + "add_bend: " + Conversions.ToString(mod_public_items.add_bend) + "\r\n";
                tstr = tstr + "bend_direction: " + mod_public_items.bend_direction + "\r\n";
                tstr = tstr + "width_override: " + Conversions.ToString(mod_public_items.width_override) + "\r\n";
                tstr = tstr + "extension: " + Conversions.ToString(mod_public_items.extension) + "\r\n";
                tstr = tstr + "Side Exit: " + Conversions.ToString(mod_public_items.side_exit) + "; " + Conversions.ToString(mod_public_items.side_exit_dir);

                MGCPCB.Pins spins;
                MGCPCB.ConductiveAreas cas;
                spins = Automation_Module.doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected);
                cas = Automation_Module.doc.get_ConductiveAreas(MGCPCB.EPcbSelectionType.epcbSelectSelected);
                if (cas.Count > 0 & spins.Count > 0)
                    make_conductive_area_net_match_pin_net();
                else
                {
                    if (spins.Count > 0)
                        draw_plane_on_pins();
                }
            }
        }
        public void make_conductive_area_net_match_pin_net()
        {
            MGCPCB.ConductiveAreas cas = Automation_Module.doc.get_ConductiveAreas(MGCPCB.EPcbSelectionType.epcbSelectSelected);
            MGCPCB.ConductiveArea ca;
            MGCPCB.Pins spins = Automation_Module.doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected);
            MGCPCB.Pin spin;
            MGCPCB.Net net;

            foreach (MGCPCB.Pin currentSpin in spins)
            {
                spin = currentSpin;

                net = spin.Net;

                foreach (MGCPCB.ConductiveArea currentCa in cas)
                {
                    try
                    {
                        ca = currentCa;
                        ca.Net = net;
                    }
                    catch (Exception ex)
                    {
                        ProjectData.SetProjectError(ex);
                        Exception e = ex;
                        Interaction.MsgBox("DRC error.  The conductive shape is probably touching a pin of another net.  Make sure all pins the conductive shapes touches are of the same net.", Microsoft.VisualBasic.Constants.vbOKOnly);
                        ProjectData.ClearProjectError();
                    }
                }
            }
        }
        public void draw_plane_on_pins()
        {
            MGCPCB.Pins spins;
            MGCPCB.Pin spin;
            MGCPCB.Pads pads;
            MGCPCB.Pad pad = null;
            MGCPCB.Component comp;
            double resulta;
            double spin_rot;
            double r;

            List<d_pt> pts_attach = new List<d_pt>();
            List<d_pt> pts_a = new List<d_pt>();
            List<d_pt> pts_b = new List<d_pt>();

            int dir;
            ArrayList new_pts = new ArrayList();

            MGCPCB.Geometry geo;
            MGCPCB.Geometries geos;
            object ptary = null;
            object fptary = null;  // for finished pad
            int indx;

            spins = Automation_Module.doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected);

            foreach (MGCPCB.Pin currentSpin in spins)
            {
                spin = currentSpin;
                comp = spin.Component;
                resulta = comp.get_Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees);
                if ((resulta == 0d))
                    spin_rot = 0d;
                else
                {
                    spin_rot = -resulta;
                }

                pads = spin.get_Pads(comp.Layer, false);

                MGCPCB.FabricationPads fspns;
                MGCPCB.FabricationPad fspn;
                fspns = spin.FabricationPads;
                MGCPCB.Geometries fgeos;
                foreach (MGCPCB.Pad currentPad in pads)
                {
                    pad = currentPad;
                    break;
                }
                foreach (MGCPCB.FabricationPad currentFspn in fspns)
                {
                    fspn = currentFspn;
                    if (fspn.Type == MGCPCB.EPcbFabricationPadType.epcbFabPadSoldermask)  // soldermask
                    {
                        fgeos = fspn.Geometries;
                        foreach (MGCPCB.Geometry currentFgeo in fgeos)
                        {
                            geo = currentFgeo;
                            fptary = geo[MGCPCB.EPcbUnit.epcbUnitCurrent];
                        }
                    }
                }

                geos = pad.Geometries;

                foreach (MGCPCB.Geometry currentGeo in geos)
                {
                    geo = currentGeo;
                    ptary = geo[MGCPCB.EPcbUnit.epcbUnitCurrent];
                }

                for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
                {
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                    {
                    0,
                    indx,
                     Operators.SubtractObject(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null), spin.get_PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent))
                    }, null);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                    {
                    1,
                    indx,
                        Operators.SubtractObject(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    indx}, null), spin.get_PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                    }, null);
                }
                for (indx = 0; indx <= Information.UBound((Array)fptary, 2); indx = checked(indx + 1))
                {
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(fptary, new object[]
                    {
                    0,
                    indx,
                     Operators.SubtractObject(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        0,
                        indx}, null), spin.get_PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent))
                    }, null);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(fptary, new object[]
                    {
                    1,
                    indx,
                        Operators.SubtractObject(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                    1,
                    indx}, null), spin.get_PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                    }, null);
                }
                for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
                {
                    var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null)), spin_rot);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                    {
                    0,
                    indx,
                        temp[0]
                    }, null);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                    {
                    1,
                    indx,
                        temp[1]
                    }, null);
                }
                for (indx = 0; indx <= Information.UBound((Array)fptary, 2); indx = checked(indx + 1))
                {
                    var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        1,
                        indx}, null)), spin_rot);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(fptary, new object[]
                    {
                    0,
                    indx,
                        temp[0]
                    }, null);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(fptary, new object[]
                    {
                    1,
                    indx,
                        temp[1]
                    }, null);
                }

                dir = get_dir(spin);

                for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
                {
                    var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null)), checked(-dir));
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                    {
                    0,
                    indx,
                        temp[0]
                    }, null);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                     {
                    1,
                    indx,
                        temp[1]
                    }, null);
                }
                for (indx = 0; indx <= Information.UBound((Array)fptary, 2); indx = checked(indx + 1))
                {
                    var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        1,
                        indx}, null)), checked(-dir));
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(fptary, new object[]
                    {
                    0,
                    indx,
                        temp[0]
                    }, null);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(fptary, new object[]
                     {
                    1,
                    indx,
                        temp[1]
                    }, null);
                }

                if (mod_public_items.side_exit == true)
                    if (mod_public_items.side_exit_dir == 0)
                    {
                        for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
                        {
                            var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null)), -90d);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                            {
                    0,
                    indx,
                        temp[0]
                            }, null);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                         {
                    1,
                    indx,
                        temp[1]
                             }, null);
                        }
                        for (indx = 0; indx <= Information.UBound((Array)fptary, 2); indx = checked(indx + 1))
                        {
                            var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        1,
                        indx}, null)), -90d);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(fptary, new object[]
                            {
                    0,
                    indx,
                        temp[0]
                            }, null);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(fptary, new object[]
                            {
                    1,
                    indx,
                        temp[1]
                            }, null);
                        }
                    }
                    else
                        if (mod_public_items.side_exit_dir == 1)
                    {
                        for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
                        {
                            var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null)), 90d);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                             {
                    0,
                    indx,
                        temp[0]
                             }, null);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]{
                    1,
                    indx,
                        temp[1]
                             }, null);
                        }
                        for (indx = 0; indx <= Information.UBound((Array)fptary, 2); indx = checked(indx + 1))
                        {
                            var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        1,
                        indx}, null)), 90d);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(fptary, new object[]
                            {
                    0,
                    indx,
                        temp[0]
                            }, null);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(fptary, new object[]
                             {
                    1,
                    indx,
                        temp[1]
                             }, null);
                        }
                    }

                r = spin.Net.NetClass.get_TypicalTraceWidth(spin.Component.Layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent) / 2;
                if (mod_public_items.trace_width != 0)
                    r = mod_public_items.trace_width / 2;

                if (mod_public_items.add_bend == false)
                    ptary = get_new_ptary(ptary, r, fptary);
                else
                    if (Automation_Module.end_cap == true)
                    ptary = get_new_ptary_with_bend_with_end_cap(ptary, r, fptary);
                else
                    ptary = get_new_ptary_with_bend(ptary, r, fptary);

                if (Automation_Module.proceed == false)
                    return;

                if (mod_public_items.side_exit == true)
                    if (mod_public_items.side_exit_dir == 0)
                    {
                        for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
                        {
                            var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null)), 90d);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                            {
                    0,
                    indx,
                        temp[0]
                            }, null);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                            {
                    1,
                    indx,
                        temp[1]
                            }, null);
                        }
                    }
                    else
                    if (mod_public_items.side_exit_dir == 1)
                    {
                        for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
                        {
                            var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null)), -90d);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                            {
                    0,
                    indx,
                        temp[0]
                            }, null);
                            Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                            {
                    1,
                    indx,
                        temp[1]
                            }, null);
                        }
                    }

                for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
                {
                    var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null)), dir);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                    {
                    0,
                    indx,
                        temp[0]
                    }, null);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                    {
                    1,
                    indx,
                        temp[1]
                    }, null);
                }
                for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
                {
                    var temp = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null)), -resulta);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                    {
                    0,
                    indx,
                        temp[0]
                    }, null);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                    {
                    1,
                    indx,
                        temp[1]
                    }, null);
                }

                for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
                {
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                    {
                    0,
                    indx,
                        Operators.AddObject(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null), spin.get_PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent))
                    }, null);
                    Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]{
                    1,
                    indx,
                        Operators.AddObject(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null), spin.get_PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                    }, null);
                }

                MGCPCB.UserLayer ul;
                MGCPCB.LayerObject lo;
                MGCPCB.UserLayerGfx ulg;
                MGCPCB.ConductiveArea ca = null;

                MGCPCB.ConductorLayerGfx clg;
                object dummy = null;

                MGCPCB.RuleArea rule_area;

                ul = Automation_Module.doc.FindUserLayer("ARX_SANDBOX");
                if (ul == null)
                    place_designators.Module_Public_Items.CreateUserLayer("ARX_SANDBOX", Automation_Module.doc);

                ul = Automation_Module.doc.UserLayers["ARX_SANDBOX"];

                lo = Automation_Module.app.Utility.NewLayerObject();
                lo.UserLayer = ((MGCPCB.UserLayer)(ul));

                ulg = Automation_Module.doc.PutUserLayerGfx(ul, 0, checked(Information.UBound((Array)ptary, 2) + 1), ref ptary, false, dummy, MGCPCB.EPcbUnit.epcbUnitCurrent);

                try
                {
                    if (Automation_Module.doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone))
                    {

                        ca = Automation_Module.doc.PutConductiveArea(spin.Component.Layer, spin.Net,
           checked(Information.UBound((Array)ptary, 2) + 1),
           ref ptary,
           null, EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent);

                        Automation_Module.doc.TransactionEnd(true);
                    }
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    Exception e = ex;
                    Automation_Module.doc.TransactionEnd(false);
                    ProjectData.ClearProjectError();
                }

                if (ca != null)
                    ca.Selected = true;

                ptary = null;
            }
        }


        public int get_dir(MGCPCB.Pin pin)
        {
            int return_value = 0;
            MGCPCB.Component comp;
            double val;
            double ang;
            MGCPCB.PlacementOutlines outlines;
            MGCPCB.PlacementOutline outline = null;
            int i;
            List<d_pt> pts_a = new List<d_pt>();
            MGCPCB.Geometry geo;
            MGCPCB.Geometries geos;
            object ptary;
            double minxa, minya, maxxa, maxya, minxb, minyb, maxxb, maxyb;
            double dx, dy, dxp, dyp, dxm, dym;
            d_pt pt;
            int indx;
            double[] new_coord = new double[2];
            ArrayList list_of_distances = new ArrayList();

            comp = pin.Component;
            val = comp.get_Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees);
            if ((val == 0d))
                ang = 0d;
            else
            {
                ang = -val;
            }

            outlines = comp.PlacementOutlines;


            foreach (MGCPCB.PlacementOutline currentOutline in outlines)
            {
                outline = currentOutline;
                if (outline.Layer == comp.Layer)
                {
                    break;
                }
            }

            geo = outline.Geometry;

            ptary = geo[MGCPCB.EPcbUnit.epcbUnitCurrent];

            for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
            {
                Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]
                {
                0,
                indx,
                    Operators.SubtractObject(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    indx}, null), comp.get_PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent))
                }, null);
                Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]{
                1,
                indx,
                    Operators.SubtractObject(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    indx}, null), comp.get_PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                }, null);
            }

            for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
            {
                new_coord = mod_public_items.get_rotated_coordinate(Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    indx}, null)), Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    indx}, null)), ang);

                Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]{
                0,
                indx,
                            new_coord[0]
                }, null);
                Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexSet(ptary, new object[]{
                1,
                indx,
                            new_coord[1]
                }, null);
            }

            minxa = 10000000000.0d;
            minya = 10000000000.0d;
            maxxa = -1000000000000000.0d;
            maxya = -1000000000000000.0d;

            for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
            {
                if (Operators.ConditionalCompareObjectLess(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    indx}, null), minxa, false))
                    minxa = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null));
                if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    indx}, null), maxxa, false))
                    maxxa = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null));
                if (Operators.ConditionalCompareObjectLess(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    indx}, null), minya, false))
                    minya = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null));
                if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    indx}, null), maxya, false))
                    maxya = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null));
            }

            dy = SysMath.Abs((maxya - minya) / 10.0d);
            dx = SysMath.Abs((maxxa - minxa) / 10.0d);

            pt = new d_pt(pin.get_PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), pin.get_PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent));
            pt.x = pt.x - comp.get_PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent);
            pt.y = pt.y - comp.get_PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent);

            new_coord = mod_public_items.get_rotated_coordinate(pt.x, pt.y, ang);
            pt.x = new_coord[0];
            pt.y = new_coord[1];

            dym = SysMath.Abs(pt.y - maxya);
            dyp = SysMath.Abs(pt.y - minya);

            dxp = SysMath.Abs(pt.x - maxxa);
            dxm = SysMath.Abs(pt.x - minxa);

            //compar y distances
            if (SysMath.Abs(dym - dyp) < dy)
                if (dxp < dxm)
                    return_value = 0;
                else
                    return_value = 2;
            else
                    // check x distances
                if (SysMath.Abs(dxm - dxp) < dx)
                if (dym < dyp)
                    return_value = 1;
                else
                    return_value = 3;
            else
            {
                list_of_distances.Clear();
                list_of_distances.Add(dxp);
                list_of_distances.Add(dym);
                list_of_distances.Add(dxm);
                list_of_distances.Add(dyp);

                var distance = 10000000000.0d;

                indx = 0;

                do
                {
                    if (Operators.ConditionalCompareObjectLess(list_of_distances[indx], distance, false))
                    {
                        return_value = indx;
                        distance = Conversions.ToDouble(list_of_distances[indx]);
                    }
                    indx = checked(indx + 1);
                }
                while (indx <= 3);
            }

            switch (return_value)
            {
                case 0:
                    return_value = 0;
                    break;
                case 1:
                    return_value = 90;
                    break;
                case 2:
                    return_value = 180;
                    break;
                case 3:
                    return_value = 270;
                    break;
            }

            return return_value;
        }
        public object get_new_ptary(object ptary, double r, Object fptary)
        {
            object[,] rary = new object[3, 9];
            double uncled, len, ext = 0, ang, mag, diam, a, b, c, op, w;
            double min_x = 10000000000.0d;
            double min_y = 10000000000.0d;
            double max_x = -1000000000000000.0;
            double max_y = -1000000000000000.0;
            double tan_result;
            int indx;

            for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
            {
                if (Operators.ConditionalCompareObjectLess(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    indx}, null), min_x, false))
                    min_x = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null));
                if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    indx}, null), max_x, false))
                    max_x = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null));
                if (Operators.ConditionalCompareObjectLess(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    indx}, null), min_y, false))
                    min_y = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null));
                if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    indx}, null), max_y, false))
                    max_y = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null));
            }

            if (mod_public_items.include_sm_pad)
            {
                for (indx = 0; indx <= Information.UBound((Array)fptary, 2); indx = checked(indx + 1))
                {
                    if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                    0,
                    indx}, null), max_x, false))
                        max_x = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        0,
                        indx}, null));
                }
            }

            double extension = r * 2 * mod_public_items.extension;

            w = max_x - min_x;
            uncled = max_y - min_y;
            a = (max_x - min_x) / 2.0d;
            c = (max_y - min_y) / 2.0d;
            op = (2.0d * r - uncled) / 2.0d;

            if (mod_public_items.mode == 0)
            {
                ang = mod_public_items.convert_degrees_to_radians(mod_public_items.set_angle);
                tan_result = SysMath.Tan(ang);
                ext = SysMath.Abs(op) / tan_result;
            }
            else
            {
                if (mod_public_items.mode == 1)
                    ext = mod_public_items.set_distance;
            }

            mag = max_x + ext;

            if (uncled > 2.0d * r)
            {
                if (mod_public_items.taper_down == true)
                {
                    if (Automation_Module.end_cap == true)
                    {
                        rary = new object[3, 10];

                        rary[0, 0] = (object)(-(a * 0.1d));
                        rary[1, 0] = (object)max_y;
                        rary[2, 0] = (object)0;

                        rary[0, 1] = (object)max_x;
                        rary[1, 1] = (object)max_y;
                        rary[2, 1] = (object)0;

                        rary[0, 2] = (object)mag;
                        rary[1, 2] = (object)r;
                        rary[2, 2] = (object)0;

                        rary[0, 3] = (object)(max_x + ext + extension);
                        rary[1, 3] = (object)r;
                        rary[2, 3] = (object)0;

                        rary[0, 4] = (object)(max_x + ext + extension);
                        rary[1, 4] = (object)0;
                        rary[2, 4] = (object)r;

                        rary[0, 5] = (object)(max_x + ext + extension);
                        rary[1, 5] = (object)(-r);
                        rary[2, 5] = (object)0;

                        rary[0, 6] = (object)mag;
                        rary[1, 6] = (object)(-r);
                        rary[2, 6] = (object)0;

                        rary[0, 7] = (object)max_x;
                        rary[1, 7] = (object)min_y;
                        rary[2, 7] = (object)0;

                        rary[0, 8] = (object)(-(a * 0.1d));
                        rary[1, 8] = (object)min_y;
                        rary[2, 8] = (object)0;

                        rary[0, 9] = (object)(-(a * 0.1d));
                        rary[1, 9] = (object)max_y;
                        rary[2, 9] = (object)0;
                    }
                    else
                    {
                        Interaction.MsgBox("in taper down with no end cap\r\n\r\nr: " + Conversions.ToString(r));
                        rary[0, 0] = (object)(-(a * 0.1d));
                        rary[1, 0] = (object)max_y;
                        rary[2, 0] = (object)0;

                        rary[0, 1] = (object)max_x;
                        rary[1, 1] = (object)max_y;
                        rary[2, 1] = (object)0;

                        rary[0, 2] = (object)mag;
                        rary[1, 2] = (object)r;
                        rary[2, 2] = (object)0;

                        rary[0, 3] = (object)(max_x + ext + extension);
                        rary[1, 3] = (object)r;
                        rary[2, 3] = (object)0;

                        rary[0, 4] = (object)(max_x + ext + extension);
                        rary[1, 4] = (object)(-r);
                        rary[2, 4] = (object)0;

                        rary[0, 5] = (object)mag;
                        rary[1, 5] = (object)(-r);
                        rary[2, 5] = (object)0;

                        rary[0, 6] = (object)max_x;
                        rary[1, 6] = (object)min_y;
                        rary[2, 6] = (object)0;

                        rary[0, 7] = (object)(-(a * 0.1d));
                        rary[1, 7] = (object)min_y;
                        rary[2, 7] = (object)0;

                        rary[0, 8] = (object)(-(a * 0.1d));
                        rary[1, 8] = (object)max_y;
                        rary[2, 8] = (object)0;
                    }
                }
                else
                {
                    if (Automation_Module.end_cap == true)
                    {
                        rary = new object[3, 6];

                        rary[0, 0] = (object)(-(a * 0.1d));
                        rary[1, 0] = (object)r;
                        rary[2, 0] = (object)0;

                        rary[0, 1] = (object)(max_x + r * 2.0d);
                        rary[1, 1] = (object)r;
                        rary[2, 1] = (object)0;

                        rary[0, 2] = (object)(max_x + r * 2.0d);
                        rary[1, 2] = (object)0;
                        rary[2, 2] = (object)r;

                        rary[0, 3] = (object)(max_x + r * 2.0d);
                        rary[1, 3] = (object)(-r);
                        rary[2, 3] = (object)0;

                        rary[0, 4] = (object)(-(a * 0.1d));
                        rary[1, 4] = (object)(-r);
                        rary[2, 4] = (object)0;

                        rary[0, 5] = (object)(-(a * 0.1d));
                        rary[1, 5] = (object)r;
                        rary[2, 5] = (object)0;
                    }
                    else
                    {
                        rary = new object[3, 5];

                        rary[0, 0] = (object)(-(a * 0.1d));
                        rary[1, 0] = (object)r;
                        rary[2, 0] = (object)0;

                        rary[0, 1] = (object)(max_x + r * 2.0d);
                        rary[1, 1] = (object)r;
                        rary[2, 1] = (object)0;

                        rary[0, 2] = (object)(max_x + r * 2.0d);
                        rary[1, 2] = (object)(-r);
                        rary[2, 2] = (object)0;

                        rary[0, 3] = (object)(-(a * 0.1d));
                        rary[1, 3] = (object)(-r);
                        rary[2, 3] = (object)0;

                        rary[0, 4] = (object)(-(a * 0.1d));
                        rary[1, 4] = (object)r;
                        rary[2, 4] = (object)0;
                    }
                }
                return rary;
            }
            else
            {
                if (Automation_Module.end_cap == true)
                {
                    rary = new object[3, 10];

                    rary[0, 0] = (object)(-(a * 0.1d));
                    rary[1, 0] = (object)max_y;
                    rary[2, 0] = (object)0;

                    rary[0, 1] = (object)max_x;
                    rary[1, 1] = (object)max_y;
                    rary[2, 1] = (object)0;

                    rary[0, 2] = (object)mag;
                    rary[1, 2] = (object)r;
                    rary[2, 2] = (object)0;

                    rary[0, 3] = (object)(max_x + ext + extension);
                    rary[1, 3] = (object)r;
                    rary[2, 3] = (object)0;

                    rary[0, 4] = (object)(max_x + ext + extension);
                    rary[1, 4] = (object)0;
                    rary[2, 4] = (object)r;

                    rary[0, 5] = (object)(max_x + ext + extension);
                    rary[1, 5] = (object)(-r);
                    rary[2, 5] = (object)0;

                    rary[0, 6] = (object)mag;
                    rary[1, 6] = (object)(-r);
                    rary[2, 6] = (object)0;

                    rary[0, 7] = (object)max_x;
                    rary[1, 7] = (object)min_y;
                    rary[2, 7] = (object)0;

                    rary[0, 8] = (object)(-(a * 0.1d));
                    rary[1, 8] = (object)min_y;
                    rary[2, 8] = (object)0;

                    rary[0, 9] = (object)(-(a * 0.1d));
                    rary[1, 9] = (object)max_y;
                    rary[2, 9] = (object)0;
                }
                else
                {
                    rary[0, 0] = (object)(-(a * 0.1d));
                    rary[1, 0] = (object)max_y;
                    rary[2, 0] = (object)0;

                    rary[0, 1] = (object)max_x;
                    rary[1, 1] = (object)max_y;
                    rary[2, 1] = (object)0;

                    rary[0, 2] = (object)mag;
                    rary[1, 2] = (object)r;
                    rary[2, 2] = (object)0;

                    rary[0, 3] = (object)(max_x + ext + extension);
                    rary[1, 3] = (object)r;
                    rary[2, 3] = (object)0;

                    rary[0, 4] = (object)(max_x + ext + extension);
                    rary[1, 4] = (object)(-r);
                    rary[2, 4] = (object)0;

                    rary[0, 5] = (object)mag;
                    rary[1, 5] = (object)(-r);
                    rary[2, 5] = (object)0;

                    rary[0, 6] = (object)max_x;
                    rary[1, 6] = (object)min_y;
                    rary[2, 6] = (object)0;

                    rary[0, 7] = (object)(-(a * 0.1d));
                    rary[1, 7] = (object)min_y;
                    rary[2, 7] = (object)0;

                    rary[0, 8] = (object)(-(a * 0.1d));
                    rary[1, 8] = (object)max_y;
                    rary[2, 8] = (object)0;
                }
                return rary;
            }
        }
        public object get_new_ptary_with_bend(object ptary, double r, object fptary)
        {
            object[,] rary = new object[3, 13];
            double uncled, len, ext = 0, ang, mag, diam, a, c, op, w;
            double min_x = 10000000000.0d;
            double min_y = 10000000000.0d;
            double max_x = -1000000000000000.0;
            double max_y = -1000000000000000.0;
            double tan_result;
            int indx;
            double px, py;
            double[] temp_coord;

            for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
            {
                if (Operators.ConditionalCompareObjectLess(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    indx}, null), min_x, false))
                    min_x = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null));
                if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    indx}, null), max_x, false))
                    max_x = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null));
                if (Operators.ConditionalCompareObjectLess(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    indx}, null), min_y, false))
                    min_y = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null));
                if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    indx}, null), max_y, false))
                    max_y = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null));
            }

            if (mod_public_items.include_sm_pad)
            {
                for (indx = 0; indx <= Information.UBound((Array)fptary, 2); indx = checked(indx + 1))
                {
                    if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                    0,
                    indx}, null), max_x, false))
                        max_x = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        0,
                        indx}, null));
                }
            }

            if (mod_public_items.bend_radius <= r)
            {
                Interaction.MsgBox("The bend radius must be greater than half of the trace width. ", Microsoft.VisualBasic.Constants.vbOKOnly);
                Automation_Module.proceed = false;
                return ptary;
            }

            double extension = r * 2 * mod_public_items.extension;

            w = max_x - min_x;
            uncled = max_y - min_y;
            a = (max_x - min_x) / 2.0d;
            c = (max_y - min_y) / 2.0d;
            op = (2.0d * r - uncled) / 2.0d;

            if (mod_public_items.mode == 0)
            {
                ang = mod_public_items.convert_degrees_to_radians(mod_public_items.set_angle);
                tan_result = SysMath.Tan(ang);
                ext = op / tan_result;
            }
            else
            {
                if (mod_public_items.mode == 1)
                    ext = mod_public_items.set_distance;
            }

            if (ext < 0d) ext = 0d;

            mag = max_x + ext;

            if (uncled > 2.0d * r)
            {
                rary[0, 0] = (object)(-(a * 0.1d));
                rary[1, 0] = (object)r;
                rary[2, 0] = (object)0;

                rary[0, 1] = (object)max_x;
                rary[1, 1] = (object)r;
                rary[2, 1] = (object)0;

                rary[0, 10] = (object)max_x;
                rary[1, 10] = (object)(-r);
                rary[2, 10] = (object)0;

                rary[0, 11] = (object)(-(a * 0.1d));
                rary[1, 11] = (object)(-r);
                rary[2, 11] = (object)0;

                rary[0, 12] = (object)(-(a * 0.1d));
                rary[1, 12] = (object)r;
                rary[2, 12] = (object)0;
            }
            else
            {
                rary[0, 0] = (object)(-(a * 0.1d));
                rary[1, 0] = (object)max_y;
                rary[2, 0] = (object)0;

                rary[0, 1] = (object)max_x;
                rary[1, 1] = (object)max_y;
                rary[2, 1] = (object)0;

                rary[0, 10] = (object)max_x;
                rary[1, 10] = (object)min_y;
                rary[2, 10] = (object)0;

                rary[0, 11] = (object)(-(a * 0.1d));
                rary[1, 11] = (object)min_y;
                rary[2, 11] = (object)0;

                rary[0, 12] = (object)(-(a * 0.1d));
                rary[1, 12] = (object)max_y;
                rary[2, 12] = (object)0;
            }
            rary[0, 2] = (object)mag;
            rary[1, 2] = (object)r;
            rary[2, 2] = (object)0;

            if (Operators.CompareString(mod_public_items.bend_direction, "r", false) == 0)
            {
                rary[0, 3] = (object)mag;
                rary[1, 3] = (object)(-mod_public_items.bend_radius);
                rary[2, 3] = (object)(mod_public_items.bend_radius + r);

                px = 0.0d;
                py = mod_public_items.bend_radius + r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, 360.0d - mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py - mod_public_items.bend_radius;

                rary[0, 4] = (object)px;
                rary[1, 4] = (object)py;
                rary[2, 4] = (object)(0);

                px = extension;
                py = mod_public_items.bend_radius + r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, 360.0d - mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py - mod_public_items.bend_radius;

                rary[0, 5] = (object)px;
                rary[1, 5] = (object)py;
                rary[2, 5] = (object)(0);

                px = extension;
                py = mod_public_items.bend_radius - r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, 360.0d - mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py - mod_public_items.bend_radius;

                rary[0, 6] = (object)px;
                rary[1, 6] = (object)py;
                rary[2, 6] = (object)(0);

                px = 0.0d;
                py = mod_public_items.bend_radius - r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, 360.0d - mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py - mod_public_items.bend_radius;

                rary[0, 7] = (object)px;
                rary[1, 7] = (object)py;
                rary[2, 7] = (object)(0);

                rary[0, 8] = (object)mag;
                rary[1, 8] = (object)(-mod_public_items.bend_radius);
                rary[2, 8] = (object)((mod_public_items.bend_radius - r) * (-1));
            }
            else
            {
                rary[0, 3] = (object)mag;
                rary[1, 3] = (object)mod_public_items.bend_radius;
                rary[2, 3] = (object)((mod_public_items.bend_radius - r) * (-1));

                px = 0.0d;
                py = -mod_public_items.bend_radius + r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py + mod_public_items.bend_radius;

                rary[0, 4] = (object)px;
                rary[1, 4] = (object)py;
                rary[2, 4] = (object)(0);

                px = extension;
                py = -mod_public_items.bend_radius + r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py + mod_public_items.bend_radius;

                rary[0, 5] = (object)px;
                rary[1, 5] = (object)py;
                rary[2, 5] = (object)(0);

                px = extension;
                py = -mod_public_items.bend_radius - r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py + mod_public_items.bend_radius;

                rary[0, 6] = (object)px;
                rary[1, 6] = (object)py;
                rary[2, 6] = (object)(0);

                px = 0.0d;
                py = -mod_public_items.bend_radius - r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py + mod_public_items.bend_radius;

                rary[0, 7] = (object)px;
                rary[1, 7] = (object)py;
                rary[2, 7] = (object)(0);

                rary[0, 8] = (object)mag;
                rary[1, 8] = (object)mod_public_items.bend_radius;
                rary[2, 8] = (object)(mod_public_items.bend_radius + r);
            }

            rary[0, 9] = (object)mag;
            rary[1, 9] = (object)(-r);
            rary[2, 9] = (object)(0);

            return rary;
        }
        public object get_new_ptary_with_bend_with_end_cap(object ptary, double r, object fptary)
        {
            object[,] rary = new object[3, 14];
            double uncled, len, ext = 0, ang, mag, diam, a, c, op, w;
            double min_x = 10000000000.0d;
            double min_y = 10000000000.0d;
            double max_x = -1000000000000000.0;
            double max_y = -1000000000000000.0;
            double tan_result;
            int indx;
            double px, py;
            double[] temp_coord;
            double px1, py1, px2, py2, px3, py3;

            for (indx = 0; indx <= Information.UBound((Array)ptary, 2); indx = checked(indx + 1))
            {
                if (Operators.ConditionalCompareObjectLess(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    indx}, null), min_x, false))
                    min_x = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null));
                if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    indx}, null), max_x, false))
                    max_x = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        indx}, null));
                if (Operators.ConditionalCompareObjectLess(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    indx}, null), min_y, false))
                    min_y = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null));
                if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    indx}, null), max_y, false))
                    max_y = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        indx}, null));
            }

            if (mod_public_items.include_sm_pad)
            {
                for (indx = 0; indx <= Information.UBound((Array)fptary, 2); indx = checked(indx + 1))
                {
                    if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                    0,
                    indx}, null), max_x, false))
                        max_x = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(fptary, new object[]{
                        0,
                        indx}, null));
                }
            }

            if (mod_public_items.bend_radius <= r)
            {
                Interaction.MsgBox("The bend radius must be greater than half of the trace width. ", Microsoft.VisualBasic.Constants.vbOKOnly);
                Automation_Module.proceed = false;
                return ptary;
            }

            double extension = r * 2 * mod_public_items.extension;

            w = max_x - min_x;
            uncled = max_y - min_y;
            a = (max_x - min_x) / 2.0d;
            c = (max_y - min_y) / 2.0d;
            op = (2.0d * r - uncled) / 2.0d;

            if (mod_public_items.mode == 0)
            {
                ang = mod_public_items.convert_degrees_to_radians(mod_public_items.set_angle);
                tan_result = SysMath.Tan(ang);
                ext = op / tan_result;
            }
            else
            {
                if (mod_public_items.mode == 1)
                    ext = mod_public_items.set_distance;
            }

            if (ext < 0d) ext = 0d;

            mag = max_x + ext;

            if (uncled > 2.0d * r)
            {
                rary[0, 0] = (object)(-(a * 0.1d));
                rary[1, 0] = (object)r;
                rary[2, 0] = (object)0;

                rary[0, 1] = (object)max_x;
                rary[1, 1] = (object)r;
                rary[2, 1] = (object)0;

                rary[0, 11] = (object)max_x;
                rary[1, 11] = (object)(-r);
                rary[2, 11] = (object)0;

                rary[0, 12] = (object)(-(a * 0.1d));
                rary[1, 12] = (object)(-r);
                rary[2, 12] = (object)0;

                rary[0, 13] = (object)(-(a * 0.1d));
                rary[1, 13] = (object)r;
                rary[2, 13] = (object)0;
            }
            else
            {
                rary[0, 0] = (object)(-(a * 0.1d));
                rary[1, 0] = (object)max_y;
                rary[2, 0] = (object)0;

                rary[0, 1] = (object)max_x;
                rary[1, 1] = (object)max_y;
                rary[2, 1] = (object)0;

                rary[0, 11] = (object)max_x;
                rary[1, 11] = (object)min_y;
                rary[2, 11] = (object)0;

                rary[0, 12] = (object)(-(a * 0.1d));
                rary[1, 12] = (object)min_y;
                rary[2, 12] = (object)0;

                rary[0, 13] = (object)(-(a * 0.1d));
                rary[1, 13] = (object)max_y;
                rary[2, 13] = (object)0;
            }
            rary[0, 2] = (object)mag;
            rary[1, 2] = (object)r;
            rary[2, 2] = (object)0;

            if (Operators.CompareString(mod_public_items.bend_direction, "r", false) == 0)
            {
                rary[0, 3] = (object)mag;
                rary[1, 3] = (object)(-mod_public_items.bend_radius);
                rary[2, 3] = (object)(mod_public_items.bend_radius + r);

                px = 0.0d;
                py = mod_public_items.bend_radius + r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, 360.0d - mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py - mod_public_items.bend_radius;

                rary[0, 4] = (object)px;
                rary[1, 4] = (object)py;
                rary[2, 4] = (object)(0);

                px = extension;
                py = mod_public_items.bend_radius + r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, 360.0d - mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py - mod_public_items.bend_radius;

                rary[0, 5] = (object)px;
                rary[1, 5] = (object)py;
                rary[2, 5] = (object)(0);

                px1 = extension;
                py1 = mod_public_items.bend_radius - r;
                temp_coord = mod_public_items.get_rotated_coordinate(px1, py1, 360.0d - mod_public_items.bend_angle);
                px1 = temp_coord[0];
                py1 = temp_coord[1];
                px1 = px1 + mag;
                py1 = py1 - mod_public_items.bend_radius;

                px2 = (px + px1) / 2d;
                py2 = (py + py1) / 2d;
                py3 = r;

                rary[0, 6] = (object)px2;
                rary[1, 6] = (object)py2;
                rary[2, 6] = (object)py3;


                rary[0, 7] = (object)px1;
                rary[1, 7] = (object)py1;
                rary[2, 7] = (object)(0);

                px = 0.0d;
                py = mod_public_items.bend_radius - r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, 360.0d - mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py - mod_public_items.bend_radius;

                rary[0, 8] = (object)px;
                rary[1, 8] = (object)py;
                rary[2, 8] = (object)(0);

                rary[0, 9] = (object)mag;
                rary[1, 9] = (object)(-mod_public_items.bend_radius);
                rary[2, 9] = (object)((mod_public_items.bend_radius - r) * (-1));
            }
            else
            {
                rary[0, 3] = (object)mag;
                rary[1, 3] = (object)mod_public_items.bend_radius;
                rary[2, 3] = (object)((mod_public_items.bend_radius - r) * (-1));

                px = 0.0d;
                py = -mod_public_items.bend_radius + r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py + mod_public_items.bend_radius;

                rary[0, 4] = (object)px;
                rary[1, 4] = (object)py;
                rary[2, 4] = (object)(0);

                px = extension;
                py = -mod_public_items.bend_radius + r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py + mod_public_items.bend_radius;

                rary[0, 5] = (object)px;
                rary[1, 5] = (object)py;
                rary[2, 5] = (object)(0);

                px1 = extension;
                py1 = -mod_public_items.bend_radius - r;
                temp_coord = mod_public_items.get_rotated_coordinate(px1, py1, mod_public_items.bend_angle);
                px1 = temp_coord[0];
                py1 = temp_coord[1];
                px1 = px1 + mag;
                py1 = py1 + mod_public_items.bend_radius;

                px2 = (px + px1) / 2d;
                py2 = (py + py1) / 2d;
                py3 = r;

                rary[0, 6] = (object)px2;
                rary[1, 6] = (object)py2;
                rary[2, 6] = (object)py3;

                rary[0, 7] = (object)px1;
                rary[1, 7] = (object)py1;
                rary[2, 7] = (object)(0);

                px = 0.0d;
                py = -mod_public_items.bend_radius - r;
                temp_coord = mod_public_items.get_rotated_coordinate(px, py, mod_public_items.bend_angle);
                px = temp_coord[0];
                py = temp_coord[1];
                px = px + mag;
                py = py + mod_public_items.bend_radius;

                rary[0, 8] = (object)px;
                rary[1, 8] = (object)py;
                rary[2, 8] = (object)(0);

                rary[0, 9] = (object)mag;
                rary[1, 9] = (object)mod_public_items.bend_radius;
                rary[2, 9] = (object)(mod_public_items.bend_radius + r);
            }

            rary[0, 10] = (object)mag;
            rary[1, 10] = (object)(-r);
            rary[2, 10] = (object)(0);

            return rary;
        }
        public object get_new_ptary_curves(object ptary, MGCPCB.Pin pin)
        {
            object[,] rary = new object[3, 15];

            double r, min_x, max_x, min_y, max_y, x, y, op, start_x, len, end_x, end_2_x, end_2_y, end_2_r, end_3_x, end_3_y, end_3_r, end_4_x, end_4_y, end_4_r, end_5_x, end_5_y, end_5_r, end_6_x, end_6_y, end_6_r, end_7_x, end_7_y, end_7_r, end_8_x, end_8_y, end_8_r, end_9_x, end_9_y, end_9_r, end_10_x, end_10_y, end_10_r, end_11_x, end_11_y, end_11_r, end_12_x, end_12_y, end_12_r, end_13_x, end_13_y, end_13_r, end_14_x, end_14_y, end_14_r, end_15_x, end_15_y, end_15_r, dy, uncled;
            int d, save;

            double ang = 0.785398;
            double cos = SysMath.Cos(ang);

            // make sure that current units is set to Mils.
            save = (int)(Automation_Module.doc.CurrentUnit);
            Automation_Module.doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils;

            min_x = 10000000000.0d;
            min_y = 10000000000.0d;
            max_x = -1000000000000000.0;
            max_y = -1000000000000000.0;
            for (d = 0; d <= Information.UBound((Array)ptary, 2); d = checked(d + 1))
            {
                if (Operators.ConditionalCompareObjectLess(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    d}, null), min_x, false))
                    min_x = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        d}, null));
                if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    0,
                    d}, null), max_x, false))
                    max_x = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        0,
                        d}, null));
                if (Operators.ConditionalCompareObjectLess(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    d}, null), min_y, false))
                    min_y = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        d}, null));
                if (Operators.ConditionalCompareObjectGreater(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                    1,
                    d}, null), max_y, false))
                    max_y = Conversions.ToDouble(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateIndexGet(ptary, new object[]{
                        1,
                        d}, null));
            }

            r = pin.Net.NetClass.get_TypicalTraceWidth(pin.Component.Layer, "(Master)", MGCPCB.EPcbUnit.epcbUnitCurrent) / 2;

            x = (max_x + min_x) / 2;
            y = (max_y + min_y) / 2;

            start_x = max_x + r + r * 0.4;

            end_x = start_x - (r * 2.0d) * (SysMath.Cos(ang));

            op = max_x - min_x;

            uncled = max_y - min_y;

            if (uncled > 2.0d * r)
            {
                Interaction.MsgBox("Pad width is greater than trace width. (get_new_ptary_curves)");
                Automation_Module.proceed = false;
                Automation_Module.doc.CurrentUnit = (MGCPCB.EPcbUnit)save;
                return ptary;
            }

            end_2_x = start_x - r * cos;
            end_2_y = y + r * cos;
            end_2_r = 0;
            end_3_x = end_x + uncled / 2;
            end_3_y = y + uncled / 2;
            end_3_r = 0;


            end_4_y = end_3_y;

            len = mod_public_items.get_distance_between_points(end_2_x, end_2_y, end_3_x, end_3_y);


            end_5_x = end_x + uncled / 2 - len;
            end_5_y = end_4_y;
            end_5_r = 0;


            dy = len * SysMath.Tan(mod_public_items.convert_degrees_to_radians(67.5));

            end_4_x = x - 2;
            end_4_y = end_3_y;
            end_4_r = 0;

            end_6_x = end_x + uncled / 2 - len;
            end_6_y = end_3_y + dy;
            end_6_r = (-dy);


            end_7_x = start_x;
            end_7_y = y + r;
            end_7_r = 0;


            end_8_x = start_x;
            end_8_y = y;
            end_8_r = r;


            end_9_x = start_x + 5;
            end_9_y = y + r;
            end_9_r = 0;


            end_10_x = start_x + 5;
            end_10_y = y - r;
            end_10_r = 0;


            end_11_y = y - r;

            end_11_x = start_x;
            end_11_r = 0;


            end_12_x = start_x - r * cos;
            end_12_y = y - r * cos;
            end_12_r = 0;


            end_13_x = end_x + uncled / 2 - len;
            end_13_y = y - uncled / 2 - dy;
            end_13_r = (-dy);


            end_14_x = end_x + uncled / 2 - len;
            end_14_y = y - uncled / 2;
            end_14_r = 0;


            end_15_x = x - 2;
            end_15_y = y - uncled / 2;
            end_15_r = 0;

            rary = new object[3, 15];

            rary[0, 0] = (object)(end_4_x);
            rary[1, 0] = (object)end_4_y;
            rary[2, 0] = (object)(end_4_r);


            rary[0, 1] = (object)(end_5_x);
            rary[1, 1] = (object)end_5_y;
            rary[2, 1] = (object)(end_5_r);


            rary[0, 2] = (object)(end_6_x);
            rary[1, 2] = (object)end_6_y;
            rary[2, 2] = (object)(end_6_r);


            rary[0, 3] = (object)(end_2_x);
            rary[1, 3] = (object)end_2_y;
            rary[2, 3] = (object)(end_2_r);


            rary[0, 4] = (object)(end_8_x);
            rary[1, 4] = (object)end_8_y;
            rary[2, 4] = (object)(end_8_r);


            rary[0, 5] = (object)(end_7_x);
            rary[1, 5] = (object)end_7_y;
            rary[2, 5] = (object)(end_7_r);


            rary[0, 6] = (object)(end_9_x);
            rary[1, 6] = (object)end_9_y;
            rary[2, 6] = (object)(end_9_r);


            rary[0, 7] = (object)(end_10_x);
            rary[1, 7] = (object)end_10_y;
            rary[2, 7] = (object)(end_10_r);


            rary[0, 8] = (object)(end_11_x);
            rary[1, 8] = (object)end_11_y;
            rary[2, 8] = (object)(end_11_r);


            rary[0, 9] = (object)(end_8_x);
            rary[1, 9] = (object)end_8_y;
            rary[2, 9] = (object)(end_8_r);


            rary[0, 10] = (object)(end_12_x);
            rary[1, 10] = (object)end_12_y;
            rary[2, 10] = (object)(end_12_r);


            rary[0, 11] = (object)(end_13_x);
            rary[1, 11] = (object)end_13_y;
            rary[2, 11] = (object)(end_13_r);


            rary[0, 12] = (object)(end_14_x);
            rary[1, 12] = (object)end_14_y;
            rary[2, 12] = (object)(end_14_r);


            rary[0, 13] = (object)(end_15_x);
            rary[1, 13] = (object)end_15_y;
            rary[2, 13] = (object)(end_15_r);


            rary[0, 14] = (object)(end_4_x);
            rary[1, 14] = (object)end_4_y;
            rary[2, 14] = (object)(end_4_r);

            Automation_Module.doc.CurrentUnit = (MGCPCB.EPcbUnit)save;

            return rary;
        }

        public void Cmd_quitClick(object sender, System.EventArgs e)
        {
            Close();
        }
    }
}
