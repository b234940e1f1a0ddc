/*
 * Links one USECASE to one USUARIO. HABILI is a short, so the class accepts any value.
 */
namespace DBContext;

public class PERUSUARIO
{
    public string CASOUS { get; set; } = null!;

    public short USUARI { get; set; }

    public short HABILI { get; set; }

    public virtual USECASE CASOUSNavigation { get; set; } = null!;

    public virtual USUARIO USUARINavigation { get; set; } = null!;
}
