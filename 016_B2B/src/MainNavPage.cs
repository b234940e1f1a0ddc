/*
 * Builds the main navigation shell shown after sign-in and opens use cases inside closable tabs.
 * The constructor fills the user and company labels by role, turns the branch table dtArbol into
 * an XML hierarchy, prunes hidden and empty branches, and builds the navigation bar either as a
 * flat list or as nested page and group items. Choosing an item whose Name starts with UC_ opens
 * that use case. Choosing one that starts with _TBL_ fills a tab with buttons, and each button
 * opens a use case. ShowUseCase and ShowPanel reuse panels cached in EnvironmentHelper.OpenPanels
 * or create them by reflection, and closing a tab removes its panel from that cache and disposes
 * it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Xml;
using BaseControls;
using SylaVel;
using Comunes;
using Wisej.Web;
using Wisej.Web.Ext.NavigationBar;

namespace B2B
{
    public partial class MainNavPage : BasePage
    {
        #region Declaraciones
        /// <summary>
        /// Node rows with columns codigo, label, formul, codram, oculta, tipcom, presup, signo,
        /// image1 and parame. ArmoArbol changes their oculta values and the DefaultView filter, and
        /// later menu and button builders read this same table.
        /// </summary>
        DataTable dtNodos;
        /// <summary>
        /// Branch rows with codigo, padre, label and oculta. A row whose label is "/" is skipped
        /// everywhere.
        /// </summary>
        DataTable dtArbol;
        Sistema Sis;
        /// <summary>
        /// Owns every element of the branch tree. CreaRamasXML creates its elements through this
        /// document, so ArmoArbol must assign it first.
        /// </summary>
        XmlDocument doc;
        #endregion

        public MainNavPage()
        {
            // Must run first because Iniciar writes to navBarMain, mnuEmpresa, mnuOpciones and
            // tabMain.
            InitializeComponent();

            this.navBarMain.UserClick += new EventHandler(this.NavigationBar_UserClick);

            Sis = new Sistema(EnvironmentHelper.Ent);

            // The navigation is built before the Appear handler is attached, so the tree already
            // exists when the start use case opens.
            Iniciar();
            Appear += MainNavPage_Appear;
            tabMain.TabClosed += new TabControlEventHandler(this.TabMain_TabClosed);
        }
        private void MainNavPage_Appear(object sender, EventArgs e)
        {
            // When this environment variable is set, its value replaces the default start code.
            // Only null falls back to HOME-B2B, so an empty value is still passed on.
            string b2buc = Environment.GetEnvironmentVariable("B2BUseCase");
            if (b2buc != null)
            {
                ShowUseCase(b2buc);
                return;
            }
            ShowUseCase("HOME-B2B");
        }


        /// <summary>
        /// Iniciar is public and can run again. Each run rebuilds the navigation, clears every tab
        /// and disposes all cached panels, so state in any open panel is lost.
        /// </summary>
        public override void Iniciar()
        {
            byte[] logo = EnvironmentHelper.Ent.Logo;
            // Names are cut to 30 characters on mobile and 100 elsewhere. For example, a
            // 45-character company name shows only its first 30 characters on a phone.
            int caracteres = EnvironmentHelper.SoyMobile ? 30 : 100;
            mnuEmpresa.Text = FuncionesComunes.Left(EnvironmentHelper.Ent.Empresa.NOMBRE_, caracteres);
            // The three role checks are separate ifs and are not exclusive. If more than one flag
            // is true, the last matching block (interno) sets the shared labels.
            if (EnvironmentHelper.SoyCliente)
            {
                navBarMain.UserName = EnvironmentHelper.Ent.CuentaB2B.NOMBRE_;
                navBarMain.UserStatus = "Cliente de " + EnvironmentHelper.Ent.Empresa.NOMBRE_;
                navBarMain.UserStatusColor = System.Drawing.Color.DarkGreen;
                if (!EnvironmentHelper.SoyMobile)
                {
                    mnuOpciones.Text = FuncionesComunes.Left(EnvironmentHelper.Ent.CuentaB2B.NOMBRE_, caracteres);
                }
            }
            if (EnvironmentHelper.SoyVendedor)
            {
                navBarMain.UserName = EnvironmentHelper.Ent.VendedorB2B.NOMBRE_;
                navBarMain.UserStatus = "Vendedor de " + EnvironmentHelper.Ent.Empresa.NOMBRE_;
                navBarMain.UserStatusColor = System.Drawing.Color.Yellow;
                if (!EnvironmentHelper.SoyMobile)
                {
                    mnuOpciones.Text = FuncionesComunes.Left(EnvironmentHelper.Ent.VendedorB2B.NOMBRE_, caracteres);
                }
            }
            if (EnvironmentHelper.SoyInterno)
            {
                navBarMain.UserName = EnvironmentHelper.Ent.Usuario.NOMBRE_;
                navBarMain.UserStatus = "Personal de " + EnvironmentHelper.Ent.Empresa.NOMBRE_;
                navBarMain.UserStatusColor = System.Drawing.Color.DarkOrange;
                if (!EnvironmentHelper.SoyMobile)
                    mnuOpciones.Text = FuncionesComunes.Left(EnvironmentHelper.Ent.Usuario.NOMBRE_, caracteres);
            }
            
            dtArbol = EnvironmentHelper.Ent.GetArbol();
            dtNodos = EnvironmentHelper.Ent.GetNodos();
            ArmoArbol(dtArbol, dtNodos);
            // The panels are disposed before the shared list is cleared, so GetPanel cannot later
            // hand back a disposed instance.
            tabMain.TabPages.Clear();
            EnvironmentHelper.OpenPanels.ForEach(p => p.Dispose());
            EnvironmentHelper.OpenPanels.Clear();
           

        }
        /// <summary>
        /// Clicking the user area opens the same DATOS-B2B use case that mnuDatos reaches through
        /// its Tag.
        /// </summary>
        private void NavigationBar_UserClick(object sender, EventArgs e)
        {
            ShowUseCase("DATOS-B2B");
        }
        private void CerrarSesion(object sender, EventArgs e)
        {
            // Swaps the application's main page for the login page. Nothing in this method resets
            // EnvironmentHelper.
            Application.MainPage = (Page)Program.GetPage("LoginPage");
        }

        private void CambiarClave(object sender, EventArgs e)
        {
            Application.MainPage = (Page)Program.GetPage("ValidarPage");
        }


        /// <summary>
        /// Passes the NavigationBar itself as sender, so Btn_Click decides the action from the Name
        /// prefix of the selected item.
        /// </summary>
        private void navigationBar_SelectedItemChanged(object sender, EventArgs e)
        {
            Btn_Click(sender, e);        
        }
        /// <summary>
        /// On desktop with a width of at least 1024, a hidden bar is shown in full view and a
        /// visible bar toggles compact view. Otherwise the bar is shown or hidden and always left
        /// in full view. For example, at width 900 a visible bar is hidden.
        /// </summary>
        private void buttonCollapse_Click(object sender, EventArgs e)
        {
            if (!EnvironmentHelper.SoyMobile && this.Width >= 1024)
            {
                if (!navBarMain.Visible)
                {
                    navBarMain.CompactView = false;
                    navBarMain.Show();
                    return;
                }
                else
                    navBarMain.CompactView = !navBarMain.CompactView;
                return;
            }
            else
            {
                if (navBarMain.Visible)
                    navBarMain.Hide();
                else
                    navBarMain.Show();
                if (navBarMain.CompactView)
                    navBarMain.CompactView = false;
            }
        }
        /// <summary>
        /// Searches every type in the executing assembly, comparing short names after trimming and
        /// upper-casing. It returns the first FullName that matches, or "" when none does. For
        /// example, "homepanel " matches a type named HomePanel.
        /// </summary>
        public string HayForm(string sFrm)
        {
            Type[] types;
            System.Reflection.Assembly a;
            a = System.Reflection.Assembly.GetExecutingAssembly();
            types = a.GetTypes();
            foreach (var t in types)
            {
                if (sFrm.ToUpper().Trim() == t.Name.ToUpper().Trim())
                    return t.FullName;
            }
            return "";
        }
      
        /// <summary>
        /// Works in stages: it builds the XML branch tree, removes hidden branches, adjusts node
        /// visibility, removes empty branches in two passes, and then fills navBarMain.
        /// </summary>
        private void ArmoArbol(DataTable dtArb, DataTable dtNod)
        {
            navBarMain.Items.Clear();
            doc = new XmlDocument();
            // The ARBOL root is never appended to doc. It only holds the top-level branches.
            XmlNode nod = doc.CreateElement("ARBOL");

            // Rows are processed in table order. CreaRamasXML can only find parents that were
            // added earlier, so a child listed before its parent becomes a top-level branch.
            foreach (DataRow r in dtArb.Rows)
            {
                if (FuncionesComunes.NNString(r["label"]) != "/") CreaRamasXML(nod, r);
            }

            foreach (DataRow r in dtArb.Rows)
            {
                // A hidden branch is removed along with all its descendants. RemoveAll empties the
                // node, and RemoveChild then detaches it.
                if (FuncionesComunes.NNString(r["label"]) != "/" & FuncionesComunes.NNInt16(r["oculta"]) == 1)
                {
                    XmlNode nodBorrar = GetNodoXML(nod.ChildNodes, FuncionesComunes.NNString(r["codigo"]));
                    if (nodBorrar != null)
                    {
                        nodBorrar.RemoveAll();
                        nodBorrar.ParentNode.RemoveChild(nodBorrar);
                    }
                }
            }

            //Limpiamos ofuscados y debugs
            foreach (DataRow r in dtNod.Rows)
            {
                if (HayForm(FuncionesComunes.NNString(r["formul"])) == "")
                {
                    if (System.Diagnostics.Debugger.IsAttached)
                        r["oculta"] = 0;
                    else
                        r["oculta"] = 0;
                }
                else
                {
                    // FRMABMOBJ nodes whose parame contains CLASE=SIG. (case-insensitive) are
                    // marked hidden, so every later filter on OCULTA<>1 skips them.
                    if (FuncionesComunes.NNString(r["formul"]).ToUpper().Trim() == "FRMABMOBJ" &&
                        FuncionesComunes.NNString(r["parame"]).ToUpper().Trim().Contains("CLASE=SIG."))
                    {
                        r["oculta"] = 1;
                    }
                }
            }

            //Limpiamos de ramas vacias
            for (int x = 1; x <= 2; x++)
            {
                foreach (DataRow r in dtArb.Rows)
                {
                    if (FuncionesComunes.NNString(r["label"]) != "/" &
                        FuncionesComunes.NNInt16(r["oculta"]) != 1)
                    {
                        // This filter stays set on the shared DefaultView after the loop.
                        // DataTable.Select calls ignore DefaultView, so later lookups are not
                        // affected.
                        dtNod.DefaultView.RowFilter = "CODRAM='" + FuncionesComunes.NNString(r["codigo"]) + "' AND OCULTA<>1 ";
                        if (dtNod.DefaultView.Count == 0)
                        {
                            XmlNode nodBorrar = GetNodoXML(nod.ChildNodes, FuncionesComunes.NNString(r["codigo"]));
                            // The label text node is always one child, so a count of at most 1
                            // means the branch has no sub-branches left.
                            if (nodBorrar != null && nodBorrar.ChildNodes.Count <= 1)
                            {
                                nodBorrar.ParentNode.RemoveChild(nodBorrar);
                            }
                        }
                    }
                }
            }


            // A flat list is used when exactly one top-level branch remains and every node row
            // shares one CODRAM value. This check uses the field dtNodos, which Iniciar sets to
            // the same table passed as dtNod.
            if (nod.ChildNodes.Count == 1 && dtNodos.AsEnumerable().GroupBy(x => x["CODRAM"]).Count() == 1)
            {
                navBarMain.Width = 235;
                foreach (DataRow r in dtNodos.Select("", "LABEL"))
                {
                    if (FuncionesComunes.NNInt16(r["oculta"]) != 1)
                    {
                        String fijoimg = "";
                        // An image1 value that starts with "!" is an explicit icon path once the
                        // "!" is dropped. For example, "!resource.wx/a.svg" becomes
                        // "resource.wx/a.svg". Otherwise NombreImagen chooses an icon from the
                        // form.
                        if (FuncionesComunes.NNString(r["image1"]).StartsWith("!")) fijoimg = FuncionesComunes.NNString(r["image1"]).Substring(1);
                        String name_img = fijoimg;
                        if (fijoimg == "") name_img = NombreImagen("UC_" + 
                            FuncionesComunes.NNString(r["codigo"]), FuncionesComunes.NNString(r["label"]), FuncionesComunes.NNString(r["formul"]), FuncionesComunes.NNInt16(r["tipcom"]),
                            FuncionesComunes.NNInt16(r["presup"]), FuncionesComunes.NNString(r["signo"])
                            );
                        navBarMain.Items.Add(
                            CrearNavItem("UC_" + FuncionesComunes.NNString(r["codigo"]), FuncionesComunes.NNString(r["label"]), name_img)
                            );
                    }
                        
                }
                
            }
            else
            { 
                navBarMain.Width = 280;
                foreach (XmlNode nd in nod.ChildNodes)
                {
                    // FirstChild is the label text node of the top-level branch, so that label
                    // becomes the page text, and the branch's own nodes go under the group "En
                    // General".
                    CreoSubNodos(nd.FirstChild.InnerText, "En General", nd);
                }
            }
            // Rows are 45 pixels tall on mobile and 35 elsewhere.
            navBarMain.ItemHeight = (EnvironmentHelper.SoyMobile) ? 45 : 35;
            if (navBarMain.Items.Count > 0) navBarMain.SelectedItem = navBarMain.Items[0];
        }

        /// <summary>
        /// Looks for the padre code anywhere in the tree. If it is not found, the branch becomes
        /// top level. Element names are codigo values, so a code that is not a valid XML name makes
        /// CreateElement throw XmlException.
        /// </summary>
        private void CreaRamasXML(XmlNode nod, DataRow r)
        {
            XmlNode nd = GetNodoXML(nod.ChildNodes, FuncionesComunes.NNString(r["padre"]));
            if (nd == null)
            {
                nd = doc.CreateElement(FuncionesComunes.NNString(r["codigo"]));
                nd.InnerText = FuncionesComunes.NNString(r["label"]);
                nod.AppendChild(nd);
                return;
            }
            XmlNode n = doc.CreateElement(FuncionesComunes.NNString(r["codigo"]));
            n.InnerText = FuncionesComunes.NNString(r["label"]);
            nd.AppendChild(n);
        }

        /// <summary>
        /// Depth-first search by element name that returns the first match or null. Text nodes are
        /// named "#text", so they never match a branch code.
        /// </summary>
        private XmlNode GetNodoXML(XmlNodeList nl, string sCod)
        {
            XmlNode n = null;
            foreach (XmlNode nd in nl)
            {
                if (nd.Name == sCod) return nd;
                if (nd.HasChildNodes)
                {
                    n = GetNodoXML(nd.ChildNodes, sCod);
                    if (n != null) return n;
                }

            }
            return n;
        }


        #region Crear_Paginas_Menu_Botones_Acciones

        private void CreoSubNodos(string sTab, String sGroup, XmlNode n)
        {
            CreoBotonesAgrupados(sTab, sGroup, n);
            foreach (XmlNode nod in n.ChildNodes)
            {
                // Skips the label text node, so only sub-branch elements recurse and become groups
                // named by their text.
                if (nod.Name != "#text")
                {
                    CreoSubNodos(sTab, nod.InnerText, nod);
                }
            }
        }

        /// <summary>
        /// First adds every ordinary node of branch n.Name. It then counts the special forms in a
        /// second pass, and the FRMABMOBJ count decides whether those rows are grouped under one
        /// item or listed one by one.
        /// </summary>
        private void CreoBotonesAgrupados(string sTab, String sGroup, XmlNode n)
        {
            int cantFABM = 0;
            int cantCounter = 0;
            int cantMenus = 0;
            int cantArcCom = 0;
            int cantCobPag = 0;
            int cantCubOS = 0;
            int cantExports = 0;
            Int16 tipcom = 0;
            Int16 presup = 1;
            Int16 tipcomNocon = 0;
            Int16 tipcomCobpag = 0;
            foreach (DataRow r in dtNodos.Select("", "LABEL"))
            {
                // Single & evaluates every operand. A node is ordinary unless its form is one of
                // the special ones. FRMEXPORTACIONES counts as ordinary only when image1 gives a
                // fixed icon with "!".
                if (FuncionesComunes.NNString(r["codram"]) == n.Name & FuncionesComunes.NNInt16(r["oculta"]) != 1 & 
                    FuncionesComunes.NNString(r["formul"]).ToUpper() != "FRMABMOBJ" &
                    FuncionesComunes.NNString(r["formul"]).ToUpper() != "FRMINTELLIREPORT" &
                    FuncionesComunes.NNString(r["formul"]).ToUpper() != "FRMVENCOM" &
                    FuncionesComunes.NNString(r["formul"]).ToUpper() != "FRMNOCON" &
                    FuncionesComunes.NNString(r["formul"]).ToUpper() != "FRMCOBPAG" &
                    FuncionesComunes.NNString(r["formul"]).ToUpper() != "FRMCUBOSOLAP" &
                    (FuncionesComunes.NNString(r["formul"]).ToUpper() != "FRMEXPORTACIONES" || 
                     FuncionesComunes.NNString(r["image1"]).StartsWith("!"))
                )
                {
                    //Se agrega un ramificacion normal
                    String fijoimg = "";
                    if (FuncionesComunes.NNString(r["image1"]).StartsWith("!")) fijoimg = FuncionesComunes.NNString(r["image1"]).Substring(1);

                    CrearNavItemEnRama(sTab, sGroup, "UC_" + FuncionesComunes.NNString(r["codigo"]),
                                FuncionesComunes.NNString(r["label"]), false, false, FuncionesComunes.NNString(r["formul"]),
                                FuncionesComunes.NNInt16(r["tipcom"]), FuncionesComunes.NNInt16(r["presup"]), FuncionesComunes.NNString(r["signo"]), fijoimg);
                   
                }

            }
            foreach (DataRow r in dtNodos.Select("", "LABEL"))
            {
                if (FuncionesComunes.NNString(r["codram"]) == n.Name & FuncionesComunes.NNInt16(r["oculta"]) != 1)
                {
                    if (FuncionesComunes.NNString(r["formul"]).ToUpper() == "FRMABMOBJ") cantFABM++;
                    if (FuncionesComunes.NNString(r["formul"]).ToUpper() == "FRMINTELLIREPORT") cantCounter++;
                    if (FuncionesComunes.NNString(r["formul"]).ToUpper() == "FRMVENCOM")
                    {
                        cantMenus++;
                        tipcom = FuncionesComunes.NNInt16(r["tipcom"]);
                        if (FuncionesComunes.NNInt16(r["presup"]) == 0) presup = 0;
                        if (tipcom == 0) tipcom = 1;
                    }
                    if (FuncionesComunes.NNString(r["formul"]).ToUpper() == "FRMNOCON")
                    {
                        cantArcCom++;
                        tipcomNocon = FuncionesComunes.NNInt16(r["tipcom"]);
                    }
                    if (FuncionesComunes.NNString(r["formul"]).ToUpper() == "FRMCOBPAG")
                    {
                        cantCobPag++;
                        tipcomCobpag = FuncionesComunes.NNInt16(r["tipcom"]);
                    }

                    if (FuncionesComunes.NNString(r["formul"]).ToUpper() == "FRMCUBOSOLAP")
                        cantCubOS++;

                    if (FuncionesComunes.NNString(r["formul"]).ToUpper() == "FRMEXPORTACIONES" && !FuncionesComunes.NNString(r["image1"]).StartsWith("!"))
                        cantExports++;

                }
            }

            
            // Makes the FORMUL and CODRAM comparisons in the Select filters below
            // case-insensitive.
            dtNodos.CaseSensitive = false;

            // For example, three FRMABMOBJ rows give one "Archivos" item keyed _TBL_FRMABMOBJ with
            // InfoText "3" and Tag set to the branch code. A single row is instead added directly
            // under its UC_ key.
            if (cantFABM > 1)
            {
                Wisej.Web.Ext.NavigationBar.NavigationBarItem nbi = 
                        CrearNavItemEnRama(sTab, sGroup, "_TBL_FRMABMOBJ", "Archivos", false, false);
                nbi.InfoText = cantFABM.ToString();
                nbi.Tag = n.Name;
            }
            else
                foreach (DataRow r in dtNodos.Select("FORMUL='FRMABMOBJ' and CODRAM='" + n.Name + "' and OCULTA<>1 ", "LABEL"))
                    CrearNavItemEnRama(sTab, sGroup, "UC_" + FuncionesComunes.NNString(r["codigo"]),
                        FuncionesComunes.NNString(r["label"]), false, false, FuncionesComunes.NNString(r["formul"]), 
                        FuncionesComunes.NNInt16(r["tipcom"]),
                        FuncionesComunes.NNInt16(r["presup"]), FuncionesComunes.NNString(r["signo"]),"");


        }

        /// <summary>
        /// Makes sure the page and group exist, reuses an item with the same Name already under
        /// that group, or else builds a new one. The icon comes from FijoImagen when it is not
        /// empty, and otherwise from NombreImagen.
        /// </summary>
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem CrearNavItemEnRama(string sTab, string sGroup, 
            string sKey, string sName, Boolean esLine = false, Boolean ConSeparador = false, string frm = "",
            int tipcom = 0, int presup = 0, string signo = "", String FijoImagen = ""
           )
        {
            
            NavigationBarItem nbiPag = GetVerificoPageYGroup(sTab, sGroup);

            NavigationBarItem nbiExiste = nbiPag.Items.FirstOrDefault(x => x.Name == sKey);
            if (nbiExiste == null)
            {
                string name_img = FijoImagen;
                if (FijoImagen == "") name_img = NombreImagen(sKey, sName, frm, tipcom, presup, signo);
                nbiExiste = CrearNavItem(sKey, sName, name_img);
            }
            nbiPag.Items.Add(nbiExiste);
            return nbiExiste;
        }
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem CrearNavItem(string sKey, string sName, string name_img )
        {
            // Name carries the action key (UC_ or _TBL_ prefix) that Btn_Click reads back.
            NavigationBarItem nbiExiste =
                new NavigationBarItem
                {
                    Name = sKey,
                    Text = sName,
                    Icon = name_img
                };
            return nbiExiste;
        }

        /// <summary>
        /// Pages are matched by their upper-cased, trimmed text at the top level of navBarMain.
        /// Groups are matched by exact text within the page, and the group Name equals its text.
        /// </summary>
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem GetVerificoPageYGroup(string sTab, string sGroup)
        {
            sTab = sTab.ToUpper().Trim();
            NavigationBarItem nbiPag = navBarMain.Items.FirstOrDefault(x => x.Text == sTab);
            if (nbiPag == null)
            {
                nbiPag = new NavigationBarItem();
                nbiPag.Text = sTab;
                nbiPag.Icon = NombreImagen("_PAG_", sTab);
                navBarMain.Items.Add(nbiPag);
            }
            NavigationBarItem nbiGrupo = nbiPag.Items.FirstOrDefault(x => x.Text == sGroup);
            if (nbiGrupo == null)
            {
                nbiGrupo = new NavigationBarItem();
                nbiGrupo.Text = sGroup;
                nbiGrupo.Name = sGroup;
                nbiGrupo.Icon = NombreImagen("_GROUP_", sGroup);
            }
            nbiPag.Items.Add(nbiGrupo);
            return nbiGrupo;
        }
        #endregion
        /// <summary>
        /// Chooses the action by sender type. For the navigation bar, "UC_1234" opens use case
        /// "1234", and "_TBL_FRMABMOBJ" builds the FRMABMOBJ button tab for the branch stored in
        /// Tag. A button's Name is already a bare code, and a menu item carries its code in Tag.
        /// </summary>
        private void Btn_Click(object sender, EventArgs e)
        {
            string usecase;
            if (sender is NavigationBar)
            {
                NavigationBarItem nv = (sender as NavigationBar).SelectedItem;
                if (nv != null && nv.Name.StartsWith("UC_"))
                {
                    usecase = nv.Name.Substring(3);
                    ShowUseCase(usecase);
                }
                if (nv != null && nv.Name.StartsWith("_TBL_"))
                {
                    usecase = nv.Name.Substring(5);
                    // Only _TBL_ items get this Tag, set to their branch code when
                    // CreoBotonesAgrupados builds them.
                    string sRamaPadre = nv.Tag.ToString();
                    ArmoMenuPanel(sRamaPadre, usecase);
                    if (EnvironmentHelper.SoyMobile || this.Width < 1024)
                        navBarMain.Hide();
                }
            }
            if (sender is ButtomModel)
            {
                ButtomModel b;
                b = (ButtomModel)sender;
                usecase = b.Name;
                ShowUseCase(usecase);
                
            }
            if (sender is MenuItem)
            {
                MenuItem x;
                x = sender as MenuItem;
                // The menu item must have a Tag, because calling ToString on a null Tag throws
                // NullReferenceException. mnuDatos carries "DATOS-B2B".
                usecase = x.Tag.ToString();
                ShowUseCase(usecase);
            }
        }

        /// <summary>
        /// The tab is keyed by the branch code, and its contents are replaced on each call. It gets
        /// one button per visible node of the given form in that branch, sorted by label. Each
        /// button's Name is the bare codigo, which Btn_Click passes straight to ShowUseCase.
        /// </summary>
        private void ArmoMenuPanel(string rama, string formul)
        {
            TabPage tab = GetTab(rama, rama);
            tab.Controls.Clear();
            
            FlowLayoutPanel layouts = new FlowLayoutPanel
            {
                Dock = DockStyle.Fill,
                FlowDirection = FlowDirection.LeftToRight,
                AutoScroll = true,
                ScrollBars = ScrollBars.Both
            };

            foreach (DataRow r in dtNodos.Select("FORMUL='" + formul + "' and CODRAM='"+rama+"' and OCULTA<>1 ", "LABEL"))
            {
               ButtomModel boton =
                    new ButtomModel
                    {
                        Name = FuncionesComunes.NNString(r["codigo"]),
                        Text = FuncionesComunes.NNString(r["label"]),
                        ImageSource = NombreImagen(FuncionesComunes.NNString(r["codigo"]), 
                            FuncionesComunes.NNString(r["label"]), FuncionesComunes.NNString(r["formul"]),
                            FuncionesComunes.NNInt16(r["tipcom"]), FuncionesComunes.NNInt16(r["presup"]), FuncionesComunes.NNString(r["signo"])
                            ),
                        MinimumSize = new System.Drawing.Size(160, 40),
                        Margin = new Padding(5),
                        Padding = new Padding(5),
                        ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
                }
                ;

                layouts.Controls.Add(boton);
                boton.Click += new EventHandler(Btn_Click);
            }
            tab.Controls.Add(layouts);
        }

        #region Rutinas_visuales


        /// <summary>
        /// Panels are cached by the pair of panel type name and use case code. When none is cached,
        /// the type is loaded from namespace B2B.Panels. If that type does not exist, Type.GetType
        /// returns null and Activator.CreateInstance throws.
        /// </summary>
        static public BasePanel GetPanel(String Nombre, string usecase)
        {
            BasePanel bpan = EnvironmentHelper.OpenPanels.FirstOrDefault(x => x.Name == Nombre && x.UseCase == usecase);
            if (bpan == null)
            {
                bpan = (BasePanel)Activator.CreateInstance(Type.GetType("B2B.Panels." + Nombre));
                bpan.UseCase = usecase;
                EnvironmentHelper.OpenPanels.Add(bpan);
            }
            return bpan;

        }

        /// <summary>
        /// Shows the waiting indicator, validates the code through USECASE, and resolves FORMUL_ to
        /// a type. It then places the cached or new panel in a tab keyed by the code. When
        /// validation fails, nothing opens and only the indicator stops.
        /// </summary>
        public void ShowUseCase(string codigo)
        {
            Waiting(this);
            USECASE us = new USECASE(EnvironmentHelper.Ent);
            us.CODIGO_ = codigo;
            
            if (us.Validar())
            {
                if (HayForm(us.FORMUL_) != "")
                {
                    TabPage tpag = GetTab(us.CODIGO_, us.LABEL_);
                    // The same form under two different codes gives two panels in two tabs,
                    // because the cache key includes the code.
                    BasePanel bpan = GetPanel(us.FORMUL_, us.CODIGO_);
                    bpan.UseCase = us.CODIGO_;
                    bpan.Parametros = us.PARAME_;
                    bpan.Dock = DockStyle.Fill;
                    // Setting Parent moves the panel into the tab. Iniciar runs after UseCase and
                    // Parametros are set, and it runs on every show, including for a reused panel.
                    bpan.Parent = tpag;
                    bpan.Iniciar();
                    
                    Wisej.Web.Animation.Properties ppan = animationIn.GetAnimation(bpan);
                    ppan.Event = "appear";
                    ppan.Name = "slideLeftIn";
                    // On mobile or at widths under 1024, the bar is hidden to leave room for the
                    // panel.
                    if (EnvironmentHelper.SoyMobile || this.Width < 1024)
                        navBarMain.Hide();
                }
                else
                    MessageBox.Show("Funcion no implementada.");
            }

            WaitingStop(this);
           
           
        }

        /// <summary>
        /// Reuses a tab with the same Name or creates a closable one. Either way, the tab is
        /// selected before it is returned.
        /// </summary>
        public TabPage GetTab(string usecase, string texto)
        {
            TabPage tab = tabMain.TabPages.FirstOrDefault(x => x.Name == usecase);
            if (tab == null)
            {
                tab = new TabPage();
                tab.Name = usecase;
                tab.Text = texto;
                tab.ShowCloseButton = true;

                tab.Visible = true;
                tabMain.TabPages.Add(tab);
            }
            tabMain.SelectedTab = tab;
            tabMain.Update();
            tab.Update();
            return tab;
        }
        private void TabMain_TabClosed(object sender, TabControlEventArgs e)
        {
            // Only the first control is checked. Button tabs hold a FlowLayoutPanel, so nothing is
            // removed for them. The panel leaves the cache before disposal so GetPanel never
            // returns it.
            if (e.TabPage.HasChildren)
                if (e.TabPage.Controls[0] is BasePanel)
                {
                    BasePanel bp = (BasePanel)e.TabPage.Controls[0];
                    EnvironmentHelper.OpenPanels.Remove(bp);
                    bp.Dispose();
                }
        }

        /// <summary>
        /// Unlike ShowUseCase, there is no validation and no Parametros are set, and the tab is
        /// keyed by the panel name. A panel passed in through Ppanel bypasses GetPanel and is not
        /// added to OpenPanels.
        /// </summary>
        public void ShowPanel(String nombrePanel, string usecase, string texto, BasePanel Ppanel = null)
        {
            Waiting(this);
            
            TabPage tpag = GetTab(nombrePanel, texto);
            BasePanel bpan;
            if (Ppanel != null)
                bpan = Ppanel;
            else
                bpan = GetPanel(nombrePanel, usecase);

            bpan.Dock = DockStyle.Fill;
            bpan.Parent = tpag;

            Wisej.Web.Animation.Properties ppan = animationIn.GetAnimation(bpan);
            ppan.Event = "appear";
            ppan.Name = "slideLeftIn";
            if (EnvironmentHelper.SoyMobile || this.Width < 1024)
                navBarMain.Hide();

            bpan.Iniciar();

            WaitingStop(this);
           
        }


        /// <summary>
        /// Checks in this order: a _TBL_ key named "Archivos" gets the archive icon, _PAG_ gets a
        /// bookmark, and _GROUP_ gets a double arrow. Otherwise the upper-cased, trimmed form name
        /// picks the icon, with a folder as the default. For example, "carritoPanel " gives
        /// cart-fill.
        /// </summary>
        public string NombreImagen(string key, string Nombre = "", string frm = "", int tipcom = 0, int presup = 0, string signo = "")
        {
            string color = "?color=darkblue";
            string sIconFolder = "resource.wx/Wisej.Ext.BootstrapIcons/folder-check.svg";
            string sIconBookmark = "resource.wx/Wisej.Ext.BootstrapIcons/bookmark.svg";
            string sIconDoubleArrow = "resource.wx/Wisej.Ext.BootstrapIcons/chevron-double-right.svg";
            string sIconFile = "resource.wx/Wisej.Ext.BootstrapIcons/archive-fill.svg";
            string sIconCog = "resource.wx/Wisej.Ext.MaterialDesign/settings-cogwheel-button.svg";
            if (key.StartsWith("_TBL_") && Nombre== "Archivos") return sIconFile;
            if (key == "_PAG_") { switch (Nombre) { case "VENTAS": return sIconBookmark; }; return sIconBookmark; }
            if (key == "_GROUP_") { switch (Nombre) { case "VENTAS": return sIconDoubleArrow; }; return sIconDoubleArrow; }
            
            String si = sIconFolder;
            Nombre = Nombre.ToUpper().Trim();
            frm = frm.ToUpper().Trim();
            switch (frm)
            {
                case "HOMEPANEL": si = "resource.wx/Wisej.Ext.BootstrapIcons/house-fill.svg"; break;
                case "PEDIDOFARMAPANEL": si = "resource.wx/Wisej.Ext.BootstrapIcons/basket-fill.svg"; break;
                case "CARRITOPANEL": si = "resource.wx/Wisej.Ext.BootstrapIcons/cart-fill.svg"; break;
                case "CONSULTAPEDPANEL": si = "resource.wx/Wisej.Ext.BootstrapIcons/card-list.svg"; break;
                case "CONSULTASALDOSPANEL": si = "resource.wx/Wisej.Ext.BootstrapIcons/cash-stack.svg"; break;
                case "FRMABMOBJ": si = sIconCog; break;
            }
            return si;
        }
        #endregion

        private void navigationBar_PanelCollapsed(object sender, EventArgs e)
        {

        }
    }
}
