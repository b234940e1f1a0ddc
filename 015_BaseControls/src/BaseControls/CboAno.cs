/*
 * Year picker combo box whose items run from the current year minus Desde to the current year plus
 * Hasta. Changing either bound rebuilds the list and selects the current year again.
 */
using Comunes;
using System;
using System.Drawing;

namespace BaseControls
{
    public class CboAno : ComboBoxModel
    {
        public CboAno()
        {
            // The fields are set directly so that Llenar runs only once; the defaults list 41
            // years, Y-20 through Y+20.
            this.Desde_ = 20;
            this.Hasta_ = 20;
            Llenar();
        }

        int Desde_;
        public int Desde
        {
            get { return Desde_; }
            set { Desde_ = value; Llenar(); }
        }

        int Hasta_;
        public int Hasta
        {
            get { return Hasta_; }
            set { Hasta_ = value; Llenar(); }
        }

        public int Valor
        {
            get
            {
                return FuncionesComunes.NNInt32(SelectedItem);
            }
            set
            {
                SelectedItem = value;
            }
        }

        public override Font Font
        {
            get { return base.Font; }
            set
            {
                base.Font = value;
                base.Font = base.Font;
            }
        }

        void Llenar()
        {
            this.Items.Clear();
            // Desde and Hasta are offsets, not years: with Desde 2 and Hasta 1 in year Y the items
            // are Y-2 through Y+1, and if desde comes out above hasta the list stays empty.
            int desde = DateTime.Now.Year - this.Desde;
            int hasta = DateTime.Now.Year + this.Hasta;
            for (int i = desde; i <= hasta; i++)
            {
                this.Items.Add(i);
            }
            this.Valor = DateTime.Now.Year;

        }
    }
}
