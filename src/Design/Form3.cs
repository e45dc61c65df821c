/*
 * Acts as the gate in front of the main Form1. It uses licence data from application settings, a
 * remote SQL Server database and a CryptoLicense check to decide whether to open Form1 or show the
 * hidden registration panel, panel1. Approval comes by two routes. Load and Activated look up the
 * stored full-version serial in ext_customer and set keyok. The free path binds a licence to this
 * machine by storing, in the maci setting, the encrypted physical address of the first network
 * interface that is up. Every handler swallows its exceptions, so a failed query or call leaves
 * the screen unchanged.
 */
namespace design
{
    using System;
    using System.Data;
    using System.Data.SqlClient;
    using System.Net.NetworkInformation;
    using System.Windows.Forms;
    using DevComponents.DotNetBar;
    using LogicNP.CryptoLicensing;

    /// <summary>
    /// Derives from the DotNetBar ribbon form, so Form3_Load can apply an Office 2007 colour scheme
    /// to it; all controls are created in InitializeComponent.
    /// </summary>
    public class Form3 : Office2007RibbonForm
    {
        /// <summary>
        /// Set true once ext_customer returns an approved row for FullVersionSerial, by Form3_Load
        /// or Form3_Activated. Nothing here sets it back to false, so one success lasts for the
        /// life of the form.
        /// </summary>
        public bool keyok;
        private DevComponents.DotNetBar.LabelX labelX1;
        private DevComponents.DotNetBar.LabelX labelX3;
        private DevComponents.DotNetBar.LabelX labelX4;
        private DevComponents.DotNetBar.LabelX labelX5;
        private DevComponents.DotNetBar.ButtonX buttonX1;
        private DevComponents.DotNetBar.ButtonX buttonX2;
        private Panel panel1;
        internal Button Button2;
        internal Button Button3;
        internal TextBox txt_licence;
        internal Label Label5;
        internal Button Button6;
        internal TextBox txt_email;
        internal Label Label6;
        private LabelX labelX6;
        internal LinkLabel LinkLabel1;
        internal Label Label3;
        private LabelX labelX7;
        private LabelX labelX9;
        private LabelX labelX8;
        internal Label Label2;
        public string strWindowsStates = "";
        public string strPath = "";
        /// <summary>
        /// InitializeComponent never assigns this, so Dispose finds it null and only the base
        /// disposal runs.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        public Form3()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Wired as the Load handler, so it runs before the first Activated event. It fills the
        /// header labels and pre-sets keyok from the database.
        /// </summary>
        private void Form3_Load(object sender, EventArgs e)
        {
            DevComponents.DotNetBar.RibbonPredefinedColorSchemes.ChangeOffice2007ColorTable(this, DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Blue);
            try
            {
                // If any setting here is null, ToString throws and the catch skips the database
                // check as well.
                labelX6.Text = design.Properties.Settings.Default.Emailidso.ToString();
                labelX5.Visible = true;
                labelX5.Text = design.Properties.Settings.Default.Licen.ToString();
                string str2 = design.Properties.Settings.Default.FullVersionSerial.ToString();
                // Only the server name comes from settings, through LicenceServer; the database
                // and login are fixed in the string.
                SqlConnection connection = new SqlConnection("Server=" + design.Properties.Settings.Default.LicenceServer + "; Database=extractor;User ID=boxxerextractor;Password=<db-password>");
                connection.Open();
                // The serial is bound as a parameter rather than spliced into the SQL text, and
                // only rows whose key_approved is 'True' count.
                SqlCommand selectCommand = new SqlCommand("select * from ext_customer where ext_lic_key=@key and key_approved='True'", connection);
                selectCommand.Parameters.AddWithValue("@key", str2);
                SqlDataAdapter adapter = new SqlDataAdapter(selectCommand);
                DataSet dataSet = new DataSet();
                adapter.Fill(dataSet);
                // Any matching row is enough to approve; no column of the row is read.
                if (dataSet.Tables[0].Rows.Count > 0)
                {
                    this.keyok = true;
                }
                connection.Close();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Wired to the UseFreeEdition button. It checks the saved licence online, then opens Form1
        /// only if the encrypted address in maci matches this machine; otherwise it opens the
        /// registration page and shows the panel.
        /// </summary>
        private void buttonX1_Click(object sender, EventArgs e)
        {
            try
            {
                bool flag;
                // With no saved licence, the online check is skipped entirely.
                flag = labelX5.Text != "";
                if (!flag)
                {
                }
                else
                {
                    string key = "<license-validation-key>";
                    // LicenseServiceURL is assigned before Status is read, so the status is
                    // evaluated with that service already set.
                    CryptoLicense license = new CryptoLicense(labelX5.Text, key);
                    license.LicenseServiceURL = "http://license.boxxermail.example/LicenseServiceExtractor/Service.asmx";
                    flag = LicenseStatus.Valid == license.Status;
                    // A failed check only shows a message; the machine-binding test below still
                    // runs and can still open Form1.
                    if (!flag)
                    {
                        MessageBox.Show((IWin32Window)this, "License validation failed");
                    }
                }
                string physicalAddress = "";
                // Takes the address of the first interface that is Up, in the order
                // GetAllNetworkInterfaces returns them. If none is up, the address stays empty and
                // the test below fails.
                NetworkInterface[] allNetworkInterfaces = NetworkInterface.GetAllNetworkInterfaces();
                for (int i = 0; i < allNetworkInterfaces.Length; i++)
                {
                    NetworkInterface interface2 = allNetworkInterfaces[i];
                    OperationalStatus operationalStatus = interface2.OperationalStatus;
                    flag = interface2.OperationalStatus == OperationalStatus.Up;
                    if (!flag)
                    {
                        continue;
                    }
                    physicalAddress = interface2.GetPhysicalAddress().ToString();
                    break;
                }
                string str2 = "";
                string str = "";
                try
                {
                    // maci holds the encrypted address written by Button3_Click_1. If it is empty
                    // or cannot be read, both strings stay empty and are passed to Decrypt as they
                    // are.
                    flag = design.Properties.Settings.Default.maci.ToString() == "" || design.Properties.Settings.Default.maci.ToString() == null;

                    if (!flag)
                    {
                        str2 = design.Properties.Settings.Default.maci.ToString();
                        str = design.Properties.Settings.Default.maci.ToString();
                    }
                }
                catch (Exception) { }
                // The second argument matches the one given to Encrypt when maci is written, which
                // is what lets the stored value be compared with the plain address.
                str2 = EncryptionClass.Decrypt(str2, "encrypt");
                str = EncryptionClass.Decrypt(str, "encrypt");
                // Form1 opens only when the decrypted value equals the current address and that
                // address is non-empty. For example, a stored 001122334455 with an up adapter
                // reporting 001122334455 opens Form1. If a different adapter is first up, the else
                // branch runs.
                flag = !((str2 == physicalAddress) && (physicalAddress != "")) || physicalAddress == null;
                if (!flag)
                {
                    this.panel1.Visible = false;
                    Form1 form = new Form1();
                    form.Show();
                    base.Hide();
                }
                else
                {
                    // A browser that cannot be started must not keep the licence panel hidden.
                    try { System.Diagnostics.Process.Start("http://boxxermail.example/extractorfreelicense.aspx"); } catch (Exception) { }
                    // Shown after the registration page is launched, so the user can type an email
                    // and key into the panel.
                    this.panel1.Visible = true;
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Copies the licence issued to the typed email (status 'E') into txt_licence without
        /// saving it. Only the first row is read, and an empty email is not rejected here.
        /// </summary>
        private void Button6_Click(object sender, EventArgs e)
        {
            try
            {
                SqlConnection connection = new SqlConnection("Server=" + design.Properties.Settings.Default.LicenceServer + "; Database=extractor;User ID=boxxerextractor;Password=<db-password>");
                string cmdText = "select * from extractorfreelicense where emailid=@email and status='E'";
                SqlCommand command = new SqlCommand(cmdText, connection);
                command.Parameters.AddWithValue("@email", this.txt_email.Text);
                connection.Open();
                SqlDataReader reader = command.ExecuteReader();
                if (reader.HasRows)
                {
                    reader.Read();
                    this.txt_licence.Text = reader["license"].ToString();
                }
                reader.Close();
                connection.Close();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Does the same steps as Button3_Click_1, but it reports a mismatch and validates without
        /// setting LicenseServiceURL. On success it saves maci, Emailidso and Licen, calling Save
        /// after each one.
        /// </summary>
        private void Button3_Click(object sender, EventArgs e)
        {
            try
            {
                bool flag;
                flag = this.txt_email.Text != "";
                if (!flag)
                {
                    MessageBoxEx.Show((IWin32Window)this, "Please enter email id");
                }
                else
                {
                    flag = this.txt_licence.Text != "";
                    if (!flag)
                    {
                        MessageBoxEx.Show((IWin32Window)this, "Please enter License key");
                    }
                    else
                    {
                        string str = "";
                        SqlConnection connection = new SqlConnection("Server=" + design.Properties.Settings.Default.LicenceServer + "; Database=extractor;User ID=boxxerextractor;Password= <db-password>");
                        SqlCommand command = new SqlCommand("select * from extractorfreelicense where emailid=@email and status='E'", connection);
                        command.Parameters.AddWithValue("@email", this.txt_email.Text);
                        connection.Open();
                        SqlDataReader reader = command.ExecuteReader();
                        flag = reader.HasRows;
                        if (flag)
                        {
                            reader.Read();
                            str = reader["license"].ToString();
                            reader.Close();
                        }
                        // If no row exists, str stays empty; because the key box was checked as
                        // non-empty, the comparison then fails.
                        flag = str == this.txt_licence.Text;
                        if (!flag)
                        {
                            MessageBox.Show((IWin32Window)this, "Eamil_id and Key is invalid");
                        }
                        else
                        {
                            string key = "<license-validation-key>";
                            CryptoLicense license = new CryptoLicense(this.txt_licence.Text, key);
                            flag = LicenseStatus.Valid == license.Status;
                            if (!flag)
                            {
                                MessageBox.Show((IWin32Window)this, "License validation failed");
                            }
                            else
                            {
                                string str3 = "";
                                string str4 = "";
                                // Uses the same first-up-interface rule as buttonX1_Click, so the
                                // address saved here is the one that check expects to find.
                                foreach (NetworkInterface interface2 in NetworkInterface.GetAllNetworkInterfaces())
                                {
                                    OperationalStatus operationalStatus = interface2.OperationalStatus;
                                    flag = interface2.OperationalStatus == OperationalStatus.Up;
                                    if (!flag)
                                    {
                                        continue;
                                    }
                                    str4 = interface2.GetPhysicalAddress().ToString();
                                    break;
                                }
                                str3 = str4;
                                // The address is stored encrypted; buttonX1_Click decrypts it
                                // using the same second argument.
                                str3 = EncryptionClass.Encrypt(str4, "encrypt");
                                design.Properties.Settings.Default.maci = str3;
                                design.Properties.Settings.Default.Save();
                                design.Properties.Settings.Default.Emailidso = System.Convert.ToString(this.txt_email.Text);
                                design.Properties.Settings.Default.Save();
                                design.Properties.Settings.Default.Licen = System.Convert.ToString(this.txt_licence.Text);
                                design.Properties.Settings.Default.Save();
                                Form1 form = new Form1();
                                form.Show();
                                base.Hide();
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        private void Button2_Click(object sender, EventArgs e)
        {
            try
            {
                this.panel1.Visible = false;
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Always shows Form4. When keyok is already true, it also hides the panel and opens Form1,
        /// while this form stays visible.
        /// </summary>
        private void buttonX2_Click(object sender, EventArgs e)
        {
            try
            {
                Form4 form = new Form4();
                form.Show();
                if (this.keyok)
                {
                    this.panel1.Visible = false;
                    Form1 form2 = new Form1();
                    form2.Show();
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Repeats the Load query on every activation, so an approval granted after Load is noticed
        /// the next time the form gains focus. Each activation that reaches the keyok branch hides
        /// this form and shows a new Form1.
        /// </summary>
        private void Form3_Activated(object sender, EventArgs e)
        {
            try
            {
                string str = design.Properties.Settings.Default.FullVersionSerial.ToString();
                SqlConnection connection = new SqlConnection("Server=" + design.Properties.Settings.Default.LicenceServer + "; Database=extractor;User ID=boxxerextractor;Password=<db-password>");
                connection.Open();
                SqlCommand selectCommand = new SqlCommand("select * from ext_customer where ext_lic_key=@key and key_approved='True'", connection);
                selectCommand.Parameters.AddWithValue("@key", str);
                SqlDataAdapter adapter = new SqlDataAdapter(selectCommand);
                DataSet dataSet = new DataSet();
                adapter.Fill(dataSet);
                if (dataSet.Tables[0].Rows.Count > 0)
                {
                    this.keyok = true;
                }
                // Tests keyok rather than this query's result, so an approval found earlier by
                // Form3_Load also hides the form.
                if (this.keyok)
                {
                    base.Visible = false;
                    Form1 form = new Form1();
                    form.Show();
                }
                connection.Close();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Wired to Button6 in the panel. When a status 'E' row exists for the typed email, it
        /// fills txt_licence and saves both email and licence, so Form3_Load and labelX7_Click show
        /// them later. maci is not written, so this alone does not pass the buttonX1_Click test.
        /// </summary>
        private void Button6_Click_1(object sender, EventArgs e)
        {
            try
            {
                bool flag;
                flag = this.txt_email.Text != "";
                if (!flag)
                {
                    MessageBoxEx.Show((IWin32Window)this, "Please enter your email id");
                }
                else
                {
                    SqlConnection connection = new SqlConnection("Server=" + design.Properties.Settings.Default.LicenceServer + "; Database=extractor;User ID=boxxerextractor;Password=<db-password>");
                    SqlCommand command = new SqlCommand("select * from extractorfreelicense where emailid=@email  and status='E'", connection);
                    command.Parameters.AddWithValue("@email", this.txt_email.Text);
                    connection.Open();
                    SqlDataReader reader = command.ExecuteReader();
                    flag = reader.HasRows;
                    if (flag)
                    {
                        // Only the first matching row is used.
                        reader.Read();
                        this.txt_licence.Text = reader["license"].ToString();
                        design.Properties.Settings.Default.Emailidso = System.Convert.ToString(this.txt_email.Text);
                        design.Properties.Settings.Default.Save();
                        design.Properties.Settings.Default.Licen = System.Convert.ToString(this.txt_licence.Text);
                        design.Properties.Settings.Default.Save();
                    }
                    reader.Close();
                    connection.Close();
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Wired to Button2; it hides the panel and keeps nothing that was typed.
        /// </summary>
        private void Button2_Click_1(object sender, EventArgs e)
        {
            this.panel1.Visible = false;
        }

        /// <summary>
        /// Wired to Button3, the panel's activate action. The gates run in a fixed order: both
        /// fields must be non-empty, the typed key must equal the licence stored for that email,
        /// and CryptoLicense must report Valid. Only after all three pass is the machine bound and
        /// Form1 opened.
        /// </summary>
        private void Button3_Click_1(object sender, EventArgs e)
        {
            try
            {
                bool flag;
                flag = this.txt_email.Text != "";
                if (!flag)
                {
                    MessageBoxEx.Show((IWin32Window)this, "Please enter email_id");
                }
                else
                {
                    flag = this.txt_licence.Text != "";
                    if (!flag)
                    {
                        MessageBoxEx.Show((IWin32Window)this, "Please enter License key");
                    }
                    else
                    {
                        string str = "";
                        SqlConnection connection = new SqlConnection("Server=" + design.Properties.Settings.Default.LicenceServer + "; Database=extractor;User ID=boxxerextractor;Password= <db-password>");
                        SqlCommand command = new SqlCommand("select * from extractorfreelicense where emailid=@email and status='E'", connection);
                        command.Parameters.AddWithValue("@email", this.txt_email.Text);
                        connection.Open();
                        SqlDataReader reader = command.ExecuteReader();
                        flag = reader.HasRows;
                        if (flag)
                        {
                            reader.Read();
                            str = reader["license"].ToString();
                            reader.Close();
                            connection.Close();
                        }
                        // A mismatch, including an email with no row, returns without any message.
                        flag = str == this.txt_licence.Text;
                        if (!flag)
                        {
                        }
                        else
                        {
                            string key = "<license-validation-key>";
                            CryptoLicense license = new CryptoLicense(this.txt_licence.Text, key);
                            license.LicenseServiceURL = "http://license.boxxermail.example/LicenseServiceExtractor/Service.asmx";
                            flag = LicenseStatus.Valid == license.Status;
                            if (!flag)
                            {
                                MessageBox.Show((IWin32Window)this, "License validation failed");
                            }
                            else
                            {
                                string str3 = "";
                                string str4 = "";
                                // Picks the first interface that is up, the same rule
                                // buttonX1_Click uses when it later compares addresses.
                                foreach (NetworkInterface interface2 in NetworkInterface.GetAllNetworkInterfaces())
                                {
                                    OperationalStatus operationalStatus = interface2.OperationalStatus;
                                    flag = interface2.OperationalStatus == OperationalStatus.Up;
                                    if (!flag)
                                    {
                                        continue;
                                    }
                                    str4 = interface2.GetPhysicalAddress().ToString();
                                    break;
                                }
                                str3 = str4;
                                // Encrypts the address so maci does not hold it in plain form;
                                // buttonX1_Click decrypts it using the same second argument.
                                str3 = EncryptionClass.Encrypt(str4, "encrypt");
                                design.Properties.Settings.Default.maci = str3;
                                design.Properties.Settings.Default.Save();
                                design.Properties.Settings.Default.Emailidso = System.Convert.ToString(this.txt_email.Text);
                                design.Properties.Settings.Default.Save();
                                design.Properties.Settings.Default.Licen = System.Convert.ToString(this.txt_licence.Text);
                                Form1 form = new Form1();
                                form.Show();
                                base.Hide();
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        private void panel1_Paint(object sender, PaintEventArgs e)
        {
        }

        /// <summary>
        /// Wired to the Upgrade button. Opens the order page in the default browser. The Form4
        /// block sits outside the try, so Form4 is shown even if the browser cannot be started.
        /// </summary>
        private void buttonX2_Click_1(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://shop.boxxermail.example/order-now.html");
            }
            catch (Exception)
            {
            }
            {
                Form4 form = new Form4();
                form.Show();
            }
        }

        /// <summary>
        /// Opens the registration page named in the panel's link; a failure to start the browser is
        /// ignored.
        /// </summary>
        private void LinkLabel1_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://boxxermail.example/extractorfreelicense.aspx");
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Wired to the "...." label beside the licence key. Brings the panel to the front and
        /// pre-fills it and the header labels from saved settings. If a setting is null, ToString
        /// throws and the later assignments are skipped, but the panel is already visible.
        /// </summary>
        private void labelX7_Click(object sender, EventArgs e)
        {
            try
            {
                this.panel1.BringToFront();
                this.panel1.Visible = true;
                this.txt_email.Text = design.Properties.Settings.Default.Emailidso.ToString();
                this.txt_licence.Text = design.Properties.Settings.Default.Licen.ToString();
                labelX6.Text = design.Properties.Settings.Default.Emailidso.ToString();
                labelX5.Visible = true;
                labelX5.Text = design.Properties.Settings.Default.Licen.ToString();
            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Disposes the designer container, when there is one, before the base form releases its
        /// own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout and wires the events. panel1 starts hidden and holds the email and key
        /// fields, with Button6 to fetch, Button3 to activate and Button2 to close. buttonX1 and
        /// buttonX2 are the free-edition and upgrade buttons on the form itself.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form3));
            this.labelX1 = new DevComponents.DotNetBar.LabelX();
            this.labelX3 = new DevComponents.DotNetBar.LabelX();
            this.labelX4 = new DevComponents.DotNetBar.LabelX();
            this.labelX5 = new DevComponents.DotNetBar.LabelX();
            this.buttonX1 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX2 = new DevComponents.DotNetBar.ButtonX();
            this.panel1 = new System.Windows.Forms.Panel();
            this.labelX9 = new DevComponents.DotNetBar.LabelX();
            this.labelX8 = new DevComponents.DotNetBar.LabelX();
            this.LinkLabel1 = new System.Windows.Forms.LinkLabel();
            this.Label3 = new System.Windows.Forms.Label();
            this.Button2 = new System.Windows.Forms.Button();
            this.Button3 = new System.Windows.Forms.Button();
            this.txt_licence = new System.Windows.Forms.TextBox();
            this.Label5 = new System.Windows.Forms.Label();
            this.Button6 = new System.Windows.Forms.Button();
            this.txt_email = new System.Windows.Forms.TextBox();
            this.Label6 = new System.Windows.Forms.Label();
            this.labelX6 = new DevComponents.DotNetBar.LabelX();
            this.labelX7 = new DevComponents.DotNetBar.LabelX();
            this.Label2 = new System.Windows.Forms.Label();
            this.panel1.SuspendLayout();
            this.SuspendLayout();

            this.labelX1.BackColor = System.Drawing.Color.Transparent;
            this.labelX1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this.labelX1.Location = new System.Drawing.Point(328, 13);
            this.labelX1.Name = "labelX1";
            this.labelX1.Size = new System.Drawing.Size(251, 23);
            this.labelX1.TabIndex = 1;
            this.labelX1.Text = "Boxxermail Rebrandable EmailExtractor";
            this.labelX3.BackColor = System.Drawing.Color.Transparent;
            this.labelX3.Location = new System.Drawing.Point(307, 42);
            this.labelX3.Name = "labelX3";
            this.labelX3.Size = new System.Drawing.Size(75, 23);
            this.labelX3.TabIndex = 3;
            this.labelX3.Text = "License to";
            this.labelX4.BackColor = System.Drawing.Color.Transparent;
            this.labelX4.Location = new System.Drawing.Point(307, 81);
            this.labelX4.Name = "labelX4";
            this.labelX4.Size = new System.Drawing.Size(75, 23);
            this.labelX4.TabIndex = 4;
            this.labelX4.Text = "LicenseKey";
            this.labelX5.BackColor = System.Drawing.Color.Transparent;
            this.labelX5.Location = new System.Drawing.Point(430, 81);
            this.labelX5.Name = "labelX5";
            this.labelX5.Size = new System.Drawing.Size(192, 23);
            this.labelX5.TabIndex = 5;
            this.buttonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonX1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.buttonX1.Location = new System.Drawing.Point(239, 373);
            this.buttonX1.Name = "buttonX1";
            this.buttonX1.Size = new System.Drawing.Size(125, 45);
            this.buttonX1.TabIndex = 7;
            this.buttonX1.Text = "UseFreeEdition";
            this.buttonX1.Click += new System.EventHandler(this.buttonX1_Click);
            //
            // buttonX2
            //
            this.buttonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonX2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonX2.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.buttonX2.Location = new System.Drawing.Point(418, 373);
            this.buttonX2.Name = "buttonX2";
            this.buttonX2.Size = new System.Drawing.Size(132, 45);
            this.buttonX2.TabIndex = 8;
            this.buttonX2.Text = "Upgrade";
            this.buttonX2.Click += new System.EventHandler(this.buttonX2_Click_1);
            //
            // panel1
            //
            this.panel1.BackColor = System.Drawing.Color.White;
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel1.Controls.Add(this.labelX9);
            this.panel1.Controls.Add(this.labelX8);
            this.panel1.Controls.Add(this.LinkLabel1);
            this.panel1.Controls.Add(this.Label3);
            this.panel1.Controls.Add(this.Button2);
            this.panel1.Controls.Add(this.Button3);
            this.panel1.Controls.Add(this.txt_licence);
            this.panel1.Controls.Add(this.Label5);
            this.panel1.Controls.Add(this.Button6);
            this.panel1.Controls.Add(this.txt_email);
            this.panel1.Controls.Add(this.Label6);
            this.panel1.Location = new System.Drawing.Point(54, 59);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(636, 323);
            this.panel1.TabIndex = 9;
            this.panel1.Visible = false;
            this.panel1.Paint += new System.Windows.Forms.PaintEventHandler(this.panel1_Paint);
            //
            // labelX9
            //
            this.labelX9.AutoSize = true;
            this.labelX9.Font = new System.Drawing.Font("Times New Roman", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this.labelX9.ForeColor = System.Drawing.Color.Black;
            this.labelX9.Location = new System.Drawing.Point(287, 77);
            this.labelX9.Name = "labelX9";
            this.labelX9.Size = new System.Drawing.Size(313, 16);
            this.labelX9.TabIndex = 27;
            this.labelX9.Text = "to register your name and emailid now and get FREE license";
            this.labelX8.Font = new System.Drawing.Font("Times New Roman", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this.labelX8.ForeColor = System.Drawing.Color.Black;
            this.labelX8.Location = new System.Drawing.Point(6, 72);
            this.labelX8.Name = "labelX8";
            this.labelX8.Size = new System.Drawing.Size(36, 23);
            this.labelX8.TabIndex = 26;
            this.labelX8.Text = "Go to";
            //
            // LinkLabel1
            //
            this.LinkLabel1.AutoSize = true;
            this.LinkLabel1.Location = new System.Drawing.Point(49, 77);
            this.LinkLabel1.Name = "LinkLabel1";
            this.LinkLabel1.Size = new System.Drawing.Size(232, 13);
            this.LinkLabel1.TabIndex = 25;
            this.LinkLabel1.TabStop = true;
            this.LinkLabel1.Text = "http://boxxermail.example/extractorfreelicense.aspx";
            this.LinkLabel1.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.LinkLabel1_LinkClicked);
            //
            // Label3
            //
            this.Label3.AutoSize = true;
            this.Label3.Font = new System.Drawing.Font("Times New Roman", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this.Label3.Location = new System.Drawing.Point(3, 15);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(520, 45);
            this.Label3.TabIndex = 24;
            this.Label3.Text = "BoxxermailRebrandable EmailextractorFreeware is limited to collecting 300 Email ids per task.\r\n\r\nGet a FREE Trial license key and use the Rebrandable EmailExtractor Version withou" +
    "t limitations for 30 days (all features available, 300 Email ids per task)\r\n\r\n";
            //
            // Button2
            //
            this.Button2.BackColor = System.Drawing.Color.LightSteelBlue;
            this.Button2.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("Button2.BackgroundImage")));
            this.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.Button2.Location = new System.Drawing.Point(274, 250);
            this.Button2.Name = "Button2";
            this.Button2.Size = new System.Drawing.Size(124, 33);
            this.Button2.TabIndex = 23;
            this.Button2.UseVisualStyleBackColor = false;
            this.Button2.Click += new System.EventHandler(this.Button2_Click_1);
            //
            // Button3
            //
            this.Button3.BackColor = System.Drawing.Color.LightSteelBlue;
            this.Button3.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("Button3.BackgroundImage")));
            this.Button3.Location = new System.Drawing.Point(135, 250);
            this.Button3.Name = "Button3";
            this.Button3.Size = new System.Drawing.Size(110, 34);
            this.Button3.TabIndex = 22;
            this.Button3.UseVisualStyleBackColor = false;
            this.Button3.Click += new System.EventHandler(this.Button3_Click_1);
            //
            // txt_licence
            //
            this.txt_licence.Location = new System.Drawing.Point(16, 195);
            this.txt_licence.Name = "txt_licence";
            this.txt_licence.Size = new System.Drawing.Size(312, 20);
            this.txt_licence.TabIndex = 21;
            //
            // Label5
            //
            this.Label5.AutoSize = true;
            this.Label5.Location = new System.Drawing.Point(13, 169);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(65, 13);
            this.Label5.TabIndex = 20;
            this.Label5.Text = "Licence key";
            //
            // Button6
            //
            this.Button6.BackColor = System.Drawing.Color.Red;
            this.Button6.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("Button6.BackgroundImage")));
            this.Button6.Location = new System.Drawing.Point(350, 131);
            this.Button6.Name = "Button6";
            this.Button6.Size = new System.Drawing.Size(100, 34);
            this.Button6.TabIndex = 19;
            this.Button6.UseVisualStyleBackColor = false;
            this.Button6.Click += new System.EventHandler(this.Button6_Click_1);
            //
            // txt_email
            //
            this.txt_email.Location = new System.Drawing.Point(15, 145);
            this.txt_email.Name = "txt_email";
            this.txt_email.Size = new System.Drawing.Size(313, 20);
            this.txt_email.TabIndex = 14;
            //
            // Label6
            //
            this.Label6.AutoSize = true;
            this.Label6.Location = new System.Drawing.Point(12, 113);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(173, 13);
            this.Label6.TabIndex = 13;
            this.Label6.Text = "E-mail address used for registration:";
            //
            // labelX6
            //
            this.labelX6.BackColor = System.Drawing.Color.Transparent;
            this.labelX6.Location = new System.Drawing.Point(437, 42);
            this.labelX6.Name = "labelX6";
            this.labelX6.Size = new System.Drawing.Size(154, 23);
            this.labelX6.TabIndex = 10;
            //
            // labelX7
            //
            this.labelX7.BackColor = System.Drawing.Color.White;
            this.labelX7.ForeColor = System.Drawing.Color.Blue;
            this.labelX7.Location = new System.Drawing.Point(628, 81);
            this.labelX7.Name = "labelX7";
            this.labelX7.Size = new System.Drawing.Size(15, 23);
            this.labelX7.TabIndex = 11;
            this.labelX7.Text = "....";
            this.labelX7.Click += new System.EventHandler(this.labelX7_Click);
            //
            // Label2
            //
            this.Label2.AutoSize = true;
            this.Label2.BackColor = System.Drawing.Color.Transparent;
            this.Label2.Font = new System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.Label2.Location = new System.Drawing.Point(341, 134);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(259, 91);
            this.Label2.TabIndex = 12;
            this.Label2.Text = "Free Edition specifications\r\n\r\n-Minus Limitations, 10 MailTask\'s at a time\r\n-300 E" +
    "mail Ids\'s per MailTask\r\n\r\n";
            //
            // Form3
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = global::design.Properties.Resources.extractorsp1;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.ClientSize = new System.Drawing.Size(706, 447);
            this.Controls.Add(this.labelX6);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.buttonX2);
            this.Controls.Add(this.buttonX1);
            this.Controls.Add(this.labelX5);
            this.Controls.Add(this.labelX4);
            this.Controls.Add(this.labelX3);
            this.Controls.Add(this.labelX1);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.labelX7);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "Form3";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "BoxxermailRebrandableEmailextractorFreeware";
            this.Load += new System.EventHandler(this.Form3_Load);
            this.Activated += new System.EventHandler(this.Form3_Activated);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
