/*
 * Registers an instance in the COM running object table so that other processes can look it up,
 * holds an INFITF Application passed in through Register, and shows a modal picker of application
 * paths read from a text file. SelectApp builds Form1 from apps.txt under the given folder, places
 * it at the coordinates from setStartLocation, and returns the chosen full path once the dialog
 * closes. Dispose and the finalizer revoke the table entry while a registration cookie is held.
 */
using System;
using System.Runtime.InteropServices;
using INFITF;

namespace PipeDll
{

    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    [GuidAttribute("4F2C1E7F-82D1-4264-B574-2AAEC4490B28")]
    public class AppRegister : IAppRegister, IDisposable
    {

        private int m_dwRegister;
        private Application m_Catia;
        int m_X;
        int m_Y;

        public AppRegister()
        {
            Guid guid = Marshal.GenerateGuidForType(typeof(AppRegister));
            // The cookie returned into m_dwRegister is what Revoke later passes back, and zero is
            // treated as not registered.
            Ole32.RegisterActiveObject(this, ref guid, 0, out m_dwRegister);
            m_X = 0;
            m_Y = 0;
        }

        ~AppRegister()
        {
            Dispose();
        }

        public void setStartLocation(int x, int y)
        {
            m_X = x;
            m_Y = y;
        }

        public void Revoke()
        {
            // Zero means never registered or already revoked, so a second call, such as the
            // finalizer after Dispose, does nothing.
            if (m_dwRegister != 0) 
            {
                // Reaches the running object table through a fresh bind context, revokes the
                // cookie, then clears it.
                UCOMIBindCtx pBindCtx;
                Ole32.CreateBindCtx(0, out pBindCtx);

                UCOMIRunningObjectTable lRot;
                pBindCtx.GetRunningObjectTable(out lRot);
                lRot.Revoke(m_dwRegister);
                m_dwRegister = 0;
            }
        }

        public void Register(Application catia)
        {
            m_Catia = catia;
        }

        public Application getCatia()
        {
            return m_Catia;
        }      

        public string SelectApp(string path)
        {
            Form1 f1 = new Form1(System.IO.Path.Combine(path, "./apps.txt"));
            f1.Location = new System.Drawing.Point(m_X, m_Y);
            // Manual start position is required for the Location set above to take effect.
            f1.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            f1.ShowDialog();
            f1.Dispose();
            // Null when no entry was picked, since SelectedApp is only set by a combo box
            // selection.
            return f1.SelectedApp;
        }

        public void Dispose()
        {
            if (m_dwRegister != 0)
            {
                Revoke();
            }
        }
    }

    public class Form1 : System.Windows.Forms.Form
    {


        private readonly string m_File;
        private System.Collections.Generic.List<string> m_Apps;

        public string SelectedApp { get; private set; }

        public Form1(string file)
        {
            InitializeComponent();


            // Throws ArgumentException when the list file path is empty or the file is missing,
            // and that exception propagates out of SelectApp.
            if (string.IsNullOrEmpty(file) || !System.IO.File.Exists(file))
                throw new ArgumentException("Problem loading application file");

            m_File = file;
            this.comboBox1.SelectedValueChanged += new EventHandler(comboBox1_SelectedValueChanged);
            this.button1.Click += new EventHandler(button1_Click);
        }

        void button1_Click(object sender, EventArgs e)
        {
            // Start closes the dialog only after an entry has been chosen.
            if (string.IsNullOrEmpty(this.SelectedApp))
            {
                System.Windows.Forms.MessageBox.Show("Please select an application");
                return;
            }
            base.Close();
        }

        void comboBox1_SelectedValueChanged(object sender, EventArgs e)
        {
            // OnLoad fills m_Apps and the combo items in the same order, so the selected index
            // maps to the matching full path.
            this.SelectedApp = m_Apps[comboBox1.SelectedIndex];
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            m_Apps = new System.Collections.Generic.List<string>();

            foreach (string s in System.IO.File.ReadAllLines(m_File))
            {
                // Lines naming files that don't exist are skipped, and the combo shows only the
                // file name, e.g. a line "C:\apps\tool.exe" shows "tool.exe".
                if (!System.IO.File.Exists(s))
                    continue;

                this.comboBox1.Items.Add(new System.IO.FileInfo(s).Name);
                m_Apps.Add(s);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.comboBox1 = new System.Windows.Forms.ComboBox();   
            this.button1 = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // comboBox1
            // 
            this.comboBox1.FormattingEnabled = true;
            this.comboBox1.Location = new System.Drawing.Point(12, 12);
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new System.Drawing.Size(229, 21);
            this.comboBox1.TabIndex = 0;
            //
            // button1
            //
            this.button1.Location = new System.Drawing.Point(247, 12);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(75, 21);
            this.button1.TabIndex = 1;
            this.button1.Text = "Start";
            this.button1.UseVisualStyleBackColor = true;
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(342, 51);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.comboBox1);
            this.Name = "Form1";
            this.Text = "DalriNo AppStarter";
            this.ResumeLayout(false);
        }

        private System.ComponentModel.IContainer components = null;
        System.Windows.Forms.ComboBox comboBox1;
        System.Windows.Forms.Button button1;
    }
}
