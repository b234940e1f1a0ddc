/*
 * Month picker combo box that lists month names from month Desde to month Hasta. Valor reads and
 * sets the selection by month number and Texto by name, and each change to a bound rebuilds the
 * list and selects the current month again.
 */
using Comunes;
using System;
using System.Drawing;

namespace BaseControls
{
    public class CboMeses : ComboBoxModel
    {
        public CboMeses()
        {
            // Set through the fields so that Llenar runs only once, filling all twelve months.
            this.Desde_ = 1;
            this.Hasta_ = 12;
            Llenar();
        }

        int Desde_;
        public int Desde
        {
            get { return Desde_; }
            // A value outside 1–12 is ignored, leaving both the bound and the list unchanged.
            set { if (value>0 & value < 13) { Desde_ = value; Llenar(); } }
        }

        int Hasta_;
        public int Hasta
        {
            get { return Hasta_; }
            set { if (value > 0 & value < 13) { Hasta_ = value; Llenar(); } }
        }

        public int Valor
        {
            get
            {
                return FuncionesComunes.NumeroMes(FuncionesComunes.NNString(SelectedItem));
            }
            set
            {
                SelectedItem = FuncionesComunes.NombreMes(value);
            }
        }

        public string Texto
        {
            get
            {
                return FuncionesComunes.NNString(SelectedItem);
            }
            set
            {
                // The value is trimmed before use, so it must not be null.
                SelectedItem = FuncionesComunes.Proper(value.Trim());
            }
        }

        public override Font Font
        {
            get { return base.Font; }
            set
            {
                base.Font = value;
                base.Font = value;
            }
        }

        void Llenar()
        {
            this.Items.Clear();
            // When Desde is greater than Hasta, the loop adds no items.
            for (int i = Desde; i <= Hasta; i++)
            {
                this.Items.Add(FuncionesComunes.NombreMes(i));
            }
            this.Valor = DateTime.Now.Month;

        }

    }
}
