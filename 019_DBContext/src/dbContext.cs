using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Metadata;
using Microsoft.EntityFrameworkCore.Storage.ValueConversion;

namespace DBContext;

/// <summary>
/// The EF Core context over the company database. Each entity is mapped to the table of the same rows in the
/// table classes of SylaVel, column for column (property NUMERO is column NUMERO_); keys are given by the
/// application (generators and counters), never by the database, so no key is store-generated here. The callers
/// build it with UseFirebird.
/// </summary>
public partial class dbContext : DbContext
{
    public dbContext(DbContextOptions<dbContext> options)
        : base(options)
    {
    }

    public virtual DbSet<ARTICULO> ARTICULOs { get; set; }
    public virtual DbSet<ASIENTO> ASIENTOs { get; set; }
    public virtual DbSet<AUTOASIENTO> AUTOASIENTOs { get; set; }
    public virtual DbSet<CAJA> CAJAs { get; set; }
    public virtual DbSet<CANCELATORIO> CANCELATORIOs { get; set; }
    public virtual DbSet<CENTROS_COSTO> CENTROS_COSTOs { get; set; }
    public virtual DbSet<CHEQUESPRO> CHEQUESPROs { get; set; }
    public virtual DbSet<COMPROBANTE> COMPROBANTEs { get; set; }
    public virtual DbSet<CONFIGS_CODIGOSBARRA> CONFIGS_CODIGOSBARRAs { get; set; }
    public virtual DbSet<CUEBANCO> CUEBANCOs { get; set; }
    public virtual DbSet<CUENTA> CUENTAs { get; set; }
    public virtual DbSet<CUPONE> CUPONEs { get; set; }
    public virtual DbSet<DEPOSITO> DEPOSITOs { get; set; }
    public virtual DbSet<DETAPLICACIONE> DETAPLICACIONEs { get; set; }
    public virtual DbSet<DETASIENTO> DETASIENTOs { get; set; }
    public virtual DbSet<DETCONXNOCONXART> DETCONXNOCONXARTs { get; set; }
    public virtual DbSet<DETMOVCONTABLE> DETMOVCONTABLEs { get; set; }
    public virtual DbSet<DETMOVNOCONART> DETMOVNOCONARTs { get; set; }
    public virtual DbSet<DETRETENCIONE> DETRETENCIONEs { get; set; }
    public virtual DbSet<DET_MOV_ARTICULO> DET_MOV_ARTICULOs { get; set; }
    public virtual DbSet<EMPRESA> EMPRESAs { get; set; }
    public virtual DbSet<GRUPO> GRUPOs { get; set; }
    public virtual DbSet<LISTAPRECIO> LISTAPRECIOs { get; set; }
    public virtual DbSet<MOVBANCO> MOVBANCOs { get; set; }
    public virtual DbSet<MOVCAJA> MOVCAJAs { get; set; }
    public virtual DbSet<MOVCHEQUES3> MOVCHEQUES3s { get; set; }
    public virtual DbSet<MOVCHEQUESPRO> MOVCHEQUESPROs { get; set; }
    public virtual DbSet<MOVCONTABLE> MOVCONTABLEs { get; set; }
    public virtual DbSet<MOVCUPONE> MOVCUPONEs { get; set; }
    public virtual DbSet<MOVNOCONTABLE> MOVNOCONTABLEs { get; set; }
    public virtual DbSet<MOV_ARTICULO> MOV_ARTICULOs { get; set; }
    public virtual DbSet<PERUSUARIO> PERUSUARIOs { get; set; }
    public virtual DbSet<PLANCUENTA> PLANCUENTAs { get; set; }
    public virtual DbSet<PRECIOS_X_LISTAPRE> PRECIOS_X_LISTAPREs { get; set; }
    public virtual DbSet<SERIALE> SERIALEs { get; set; }
    public virtual DbSet<SUCURSALE> SUCURSALEs { get; set; }
    public virtual DbSet<TIPOCUENTum> TIPOCUENTAs { get; set; }
    public virtual DbSet<TIPOMOV> TIPOMOVs { get; set; }
    public virtual DbSet<UBICACIONES_ART> UBICACIONES_ARTs { get; set; }
    public virtual DbSet<UNIDADNEGOCIO> UNIDADNEGOCIOs { get; set; }
    public virtual DbSet<USECASE> USECASEs { get; set; }
    public virtual DbSet<USUARIO> USUARIOs { get; set; }
    public virtual DbSet<ZONA> ZONAs { get; set; }

    protected override void OnModelCreating(ModelBuilder modelBuilder)
    {
        modelBuilder.Entity<ARTICULO>(entity =>
        {
            entity.ToTable("ARTICULOS").HasKey(e => e.CODIGO);
            entity.HasOne<UBICACIONES_ART>().WithMany(p => p.ARTICULOs).HasForeignKey(d => d.UBICAC).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<ASIENTO>(entity => entity.ToTable("ASIENTOS").HasKey(e => e.NUMERO));

        modelBuilder.Entity<AUTOASIENTO>(entity =>
        {
            entity.ToTable("AUTOASIENTO").HasKey(e => new { e.UNINEG, e.COMPRO, e.CODIMP });
            entity.HasOne<CENTROS_COSTO>().WithMany(p => p.AUTOASIENTOs).HasForeignKey(d => d.CENCOS).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne<PLANCUENTA>().WithMany(p => p.AUTOASIENTOs).HasForeignKey(d => d.CUENTA).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<CAJA>(entity =>
        {
            entity.ToTable("CAJAS").HasKey(e => e.NUMERO);
            entity.HasOne(d => d.UNINEGNavigation).WithMany().HasForeignKey(d => d.UNINEG).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<CANCELATORIO>(entity =>
        {
            entity.ToTable("CANCELATORIOS").HasKey(e => e.NUMINT);
            entity.HasOne(d => d.COMPRONavigation).WithMany().HasForeignKey(d => d.COMPRO).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.CTACTENavigation).WithMany().HasForeignKey(d => d.CTACTE).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.NUMTITNavigation).WithMany().HasForeignKey(d => d.NUMTIT).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.UNINEGNavigation).WithMany().HasForeignKey(d => d.UNINEG).OnDelete(DeleteBehavior.ClientSetNull);
            // The applications of a settlement are listed in DETCANCELATORIOS (NUMINT, ORIGEN, DESTIN).
            entity.HasMany(d => d.DETAPLICACIONEs).WithMany(p => p.NUMINTs)
                .UsingEntity<Dictionary<string, object>>("DETCANCELATORIOS",
                    r => r.HasOne<DETAPLICACIONE>().WithMany().HasForeignKey("ORIGEN", "DESTIN").OnDelete(DeleteBehavior.ClientSetNull),
                    l => l.HasOne<CANCELATORIO>().WithMany().HasForeignKey("NUMINT").OnDelete(DeleteBehavior.ClientSetNull),
                    j => j.ToTable("DETCANCELATORIOS").HasKey("NUMINT", "ORIGEN", "DESTIN"));
        });

        modelBuilder.Entity<CENTROS_COSTO>(entity =>
        {
            entity.ToTable("CENTROS_COSTO").HasKey(e => e.NUMERO);
            entity.HasOne(d => d.CUENTANavigation).WithMany().HasForeignKey(d => d.CUENTA).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.UNINEGNavigation).WithMany().HasForeignKey(d => d.UNINEG).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<CHEQUESPRO>(entity => entity.ToTable("CHEQUESPRO").HasKey(e => new { e.CHEQUE, e.NUMERO }));

        modelBuilder.Entity<COMPROBANTE>(entity => entity.ToTable("COMPROBANTES").HasKey(e => e.CODIGO));

        modelBuilder.Entity<CONFIGS_CODIGOSBARRA>(entity =>
        {
            entity.ToTable("CONFIGS_CODIGOSBARRA").HasKey(e => e.NUMERO);
            entity.HasOne(d => d.EMPRESANavigation).WithMany().HasForeignKey(d => d.EMPRESA).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<CUEBANCO>(entity =>
        {
            entity.ToTable("CUEBANCOS").HasKey(e => e.NUMERO);
            entity.HasOne<PLANCUENTA>().WithMany(p => p.CUEBANCOs).HasForeignKey(d => d.CUENTA).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<CUENTA>(entity =>
        {
            entity.ToTable("CUENTAS").HasKey(e => e.NUMINT);
            entity.Property(e => e.CUENTA1).HasColumnName("CUENTA");
            entity.HasOne<PLANCUENTA>().WithMany(p => p.CUENTAs).HasForeignKey(d => d.CUENTA1).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne<TIPOCUENTum>().WithMany(p => p.CUENTAs).HasForeignKey(d => d.TIPO).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne<ZONA>().WithMany(p => p.CUENTAs).HasForeignKey(d => d.ZONA).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<CUPONE>(entity => entity.ToTable("CUPONES").HasKey(e => e.NUMINT));

        modelBuilder.Entity<DEPOSITO>(entity =>
        {
            entity.ToTable("DEPOSITOS").HasKey(e => e.NUMERO);
            entity.HasOne<SUCURSALE>().WithMany(p => p.DEPOSITOs).HasForeignKey(d => d.NUMSUC).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<DETAPLICACIONE>(entity =>
        {
            entity.ToTable("DETAPLICACIONES").HasKey(e => new { e.ORIGEN, e.DESTIN });
            entity.HasOne(d => d.DESTINNavigation).WithMany(p => p.DETAPLICACIONEDESTINNavigations).HasForeignKey(d => d.DESTIN).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.ORIGENNavigation).WithMany(p => p.DETAPLICACIONEORIGENNavigations).HasForeignKey(d => d.ORIGEN).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<DETASIENTO>(entity =>
        {
            entity.ToTable("DETASIENTOS").HasKey(e => new { e.NUMERO, e.REGLON });
            entity.HasOne(d => d.CENCOSNavigation).WithMany(p => p.DETASIENTOs).HasForeignKey(d => d.CENCOS).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.CUENTANavigation).WithMany(p => p.DETASIENTOs).HasForeignKey(d => d.CUENTA).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.NUMERONavigation).WithMany().HasForeignKey(d => d.NUMERO).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasMany(d => d.MOVBANCOs).WithOne().HasForeignKey(d => new { d.ASIENT, d.REGLON }).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<DETCONXNOCONXART>(entity =>
        {
            entity.ToTable("DETCONXNOCONXART").HasKey(e => new { e.ASIENT, e.REGLON, e.NUMINT });
            entity.HasOne(d => d.DETMOVCONTABLE).WithMany(p => p.DETCONXNOCONXARTs).HasForeignKey(d => new { d.ASIENT, d.REGLON }).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.NUMINTNavigation).WithMany().HasForeignKey(d => d.NUMINT).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<DETMOVCONTABLE>(entity =>
        {
            entity.ToTable("DETMOVCONTABLES").HasKey(e => new { e.ASIENT, e.REGLON });
            entity.HasOne(d => d.ASIENTNavigation).WithMany(p => p.DETMOVCONTABLEs).HasForeignKey(d => d.ASIENT).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.CODARTNavigation).WithMany().HasForeignKey(d => d.CODART).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.CTR).WithMany(p => p.InverseCTR).HasForeignKey(d => new { d.CTRASI, d.CTRREG }).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.DETASIENTO).WithOne(p => p.DETMOVCONTABLE).HasForeignKey<DETMOVCONTABLE>(d => new { d.ASIENT, d.REGLON }).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.LISPRENavigation).WithMany(p => p.DETMOVCONTABLEs).HasForeignKey(d => d.LISPRE).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.UBICARNavigation).WithMany(p => p.DETMOVCONTABLEs).HasForeignKey(d => d.UBICAR).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<DETMOVNOCONART>(entity =>
        {
            entity.ToTable("DETMOVNOCONART").HasKey(e => e.NUMINT);
            entity.HasOne<CENTROS_COSTO>().WithMany(p => p.DETMOVNOCONARTs).HasForeignKey(d => d.CENCOS).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne<LISTAPRECIO>().WithMany(p => p.DETMOVNOCONARTs).HasForeignKey(d => d.LISPRE).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne<UBICACIONES_ART>().WithMany(p => p.DETMOVNOCONARTs).HasForeignKey(d => d.UBICAR).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<DETRETENCIONE>(entity =>
        {
            entity.ToTable("DETRETENCIONES").HasKey(e => e.NUMINT);
            entity.HasOne(d => d.ASIENTNavigation).WithMany(p => p.DETRETENCIONEs).HasForeignKey(d => d.ASIENT).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.COMPRONavigation).WithMany().HasForeignKey(d => d.COMPRO).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<DET_MOV_ARTICULO>(entity =>
        {
            entity.ToTable("DET_MOV_ARTICULOS").HasKey(e => e.NUMERO);
            entity.HasOne(d => d.ARTICUNavigation).WithMany().HasForeignKey(d => d.ARTICU).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.CTRCOMNavigation).WithMany(p => p.InverseCTRCOMNavigation).HasForeignKey(d => d.CTRCOM).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.NROINTNavigation).WithMany().HasForeignKey(d => d.NROINT).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.UBICARNavigation).WithMany(p => p.DET_MOV_ARTICULOs).HasForeignKey(d => d.UBICAR).OnDelete(DeleteBehavior.ClientSetNull);
            // The serials of a stock movement line are listed in MOVSERIALESART (MOVART, NROSER).
            entity.HasMany(d => d.NROSERs).WithMany(p => p.MOVARTs)
                .UsingEntity<Dictionary<string, object>>("MOVSERIALESART",
                    r => r.HasOne<SERIALE>().WithMany().HasForeignKey("NROSER").OnDelete(DeleteBehavior.ClientSetNull),
                    l => l.HasOne<DET_MOV_ARTICULO>().WithMany().HasForeignKey("MOVART").OnDelete(DeleteBehavior.ClientSetNull),
                    j => j.ToTable("MOVSERIALESART").HasKey("MOVART", "NROSER"));
        });

        modelBuilder.Entity<EMPRESA>(entity => entity.ToTable("EMPRESAS").HasKey(e => e.NUMERO));

        modelBuilder.Entity<GRUPO>(entity =>
        {
            entity.ToTable("GRUPOS").HasKey(e => e.NUMERO);
            // The use cases a group may run are listed in PERGRUPO (CASOUS, GRUPO).
            entity.HasMany(d => d.CASOUs).WithMany()
                .UsingEntity<Dictionary<string, object>>("PERGRUPO",
                    r => r.HasOne<USECASE>().WithMany().HasForeignKey("CASOUS").OnDelete(DeleteBehavior.ClientSetNull),
                    l => l.HasOne<GRUPO>().WithMany().HasForeignKey("GRUPO").OnDelete(DeleteBehavior.ClientSetNull),
                    j => j.ToTable("PERGRUPO").HasKey("CASOUS", "GRUPO"));
            // The users of a group are listed in USUXGRU (USUARI, GRUPO).
            entity.HasMany(d => d.USUARIs).WithMany()
                .UsingEntity<Dictionary<string, object>>("USUXGRU",
                    r => r.HasOne<USUARIO>().WithMany().HasForeignKey("USUARI").OnDelete(DeleteBehavior.ClientSetNull),
                    l => l.HasOne<GRUPO>().WithMany().HasForeignKey("GRUPO").OnDelete(DeleteBehavior.ClientSetNull),
                    j => j.ToTable("USUXGRU").HasKey("USUARI", "GRUPO"));
        });

        modelBuilder.Entity<LISTAPRECIO>(entity => entity.ToTable("LISTAPRECIOS").HasKey(e => e.NUMERO));

        modelBuilder.Entity<MOVBANCO>(entity => entity.ToTable("MOVBANCOS").HasKey(e => new { e.NUMERO, e.ASIENT, e.REGLON }));

        modelBuilder.Entity<MOVCAJA>(entity =>
        {
            entity.ToTable("MOVCAJAS").HasKey(e => e.NROMOV);
            entity.HasOne(d => d.NROCAJNavigation).WithMany(p => p.MOVCAJAs).HasForeignKey(d => d.NROCAJ).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.USUARINavigation).WithMany().HasForeignKey(d => d.USUARI).OnDelete(DeleteBehavior.ClientSetNull);
            // The entries made while a register was open are listed in ASIXCAJA (ASIENT, NROMOV).
            entity.HasMany(d => d.ASIENTs).WithMany()
                .UsingEntity<Dictionary<string, object>>("ASIXCAJA",
                    r => r.HasOne<ASIENTO>().WithMany().HasForeignKey("ASIENT").OnDelete(DeleteBehavior.ClientSetNull),
                    l => l.HasOne<MOVCAJA>().WithMany().HasForeignKey("NROMOV").OnDelete(DeleteBehavior.ClientSetNull),
                    j => j.ToTable("ASIXCAJA").HasKey("ASIENT", "NROMOV"));
        });

        modelBuilder.Entity<MOVCHEQUES3>(entity =>
        {
            entity.ToTable("MOVCHEQUES3").HasKey(e => new { e.NUMINT, e.ASIENT });
            entity.HasOne(d => d.DETASIENTO).WithMany(p => p.MOVCHEQUES3s).HasForeignKey(d => new { d.ASIENT, d.REGLON }).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<MOVCHEQUESPRO>(entity =>
        {
            entity.ToTable("MOVCHEQUESPRO").HasKey(e => new { e.CHEQUE, e.NUMERO, e.ASIENT });
            entity.HasOne(d => d.CHEQUESPRO).WithMany().HasForeignKey(d => new { d.CHEQUE, d.NUMERO }).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.DETASIENTO).WithMany(p => p.MOVCHEQUESPROs).HasForeignKey(d => new { d.ASIENT, d.REGLON }).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<MOVCONTABLE>(entity =>
        {
            entity.ToTable("MOVCONTABLES").HasKey(e => e.ASIENT);
            entity.HasOne(d => d.ASIENTNavigation).WithOne().HasForeignKey<MOVCONTABLE>(d => d.ASIENT).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.COMPRONavigation).WithMany().HasForeignKey(d => d.COMPRO).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.CTACTENavigation).WithMany().HasForeignKey(d => d.CTACTE).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.LISPRENavigation).WithMany(p => p.MOVCONTABLEs).HasForeignKey(d => d.LISPRE).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.NUMTITNavigation).WithMany().HasForeignKey(d => d.NUMTIT).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.UNINEGNavigation).WithMany().HasForeignKey(d => d.UNINEG).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<MOVCUPONE>(entity =>
        {
            entity.ToTable("MOVCUPONES").HasKey(e => new { e.NUMINT, e.ASIENT });
            entity.HasOne(d => d.DETASIENTO).WithMany(p => p.MOVCUPONEs).HasForeignKey(d => new { d.ASIENT, d.REGLON }).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.NUMINTNavigation).WithMany().HasForeignKey(d => d.NUMINT).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<MOVNOCONTABLE>(entity =>
        {
            entity.ToTable("MOVNOCONTABLES").HasKey(e => e.NUMINT);
            entity.HasOne<LISTAPRECIO>().WithMany(p => p.MOVNOCONTABLEs).HasForeignKey(d => d.LISPRE).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<MOV_ARTICULO>(entity => entity.ToTable("MOV_ARTICULOS").HasKey(e => e.NROINT));

        modelBuilder.Entity<PERUSUARIO>(entity =>
        {
            entity.ToTable("PERUSUARIOS").HasKey(e => new { e.CASOUS, e.USUARI });
            entity.HasOne(d => d.CASOUSNavigation).WithMany().HasForeignKey(d => d.CASOUS).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.USUARINavigation).WithMany().HasForeignKey(d => d.USUARI).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<PLANCUENTA>(entity =>
        {
            entity.ToTable("PLANCUENTAS").HasKey(e => e.CUENTA);
            entity.HasOne(d => d.UNINEGNavigation).WithMany().HasForeignKey(d => d.UNINEG).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasMany(d => d.TIPOMOVCTAEGRNavigations).WithOne().HasForeignKey(d => d.CTAEGR).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasMany(d => d.TIPOMOVCTAINGNavigations).WithOne().HasForeignKey(d => d.CTAING).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasMany(d => d.UNIDADNEGOCIOs).WithOne().HasForeignKey(d => d.CTACOS).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<PRECIOS_X_LISTAPRE>(entity =>
        {
            entity.ToTable("PRECIOS_X_LISTAPRE").HasKey(e => new { e.LISTA, e.CODART, e.FECVIG });
            entity.HasOne(d => d.CODARTNavigation).WithMany().HasForeignKey(d => d.CODART).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.LISTANavigation).WithMany(p => p.PRECIOS_X_LISTAPREs).HasForeignKey(d => d.LISTA).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<SERIALE>(entity =>
        {
            entity.ToTable("SERIALES").HasKey(e => e.NUMINT);
            entity.HasOne(d => d.CODARTNavigation).WithMany().HasForeignKey(d => d.CODART).OnDelete(DeleteBehavior.ClientSetNull);
            entity.HasOne(d => d.PROVEENavigation).WithMany().HasForeignKey(d => d.PROVEE).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<SUCURSALE>(entity => entity.ToTable("SUCURSALES").HasKey(e => e.NUMERO));

        modelBuilder.Entity<TIPOCUENTum>(entity =>
        {
            entity.ToTable("TIPOCUENTA").HasKey(e => e.NUMERO);
            entity.HasOne(d => d.CUENTANavigation).WithMany(p => p.TIPOCUENTa).HasForeignKey(d => d.CUENTA).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<TIPOMOV>(entity =>
        {
            entity.ToTable("TIPOMOV").HasKey(e => e.NUMERO);
            entity.HasOne<CENTROS_COSTO>().WithMany(p => p.TIPOMOVs).HasForeignKey(d => d.CENCOS).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<UBICACIONES_ART>(entity =>
        {
            entity.ToTable("UBICACIONES_ART").HasKey(e => e.NUMERO);
            entity.HasOne(d => d.DEPOSINavigation).WithMany().HasForeignKey(d => d.DEPOSI).OnDelete(DeleteBehavior.ClientSetNull);
        });

        modelBuilder.Entity<UNIDADNEGOCIO>(entity => entity.ToTable("UNIDADNEGOCIO").HasKey(e => e.NUMERO));

        modelBuilder.Entity<USECASE>(entity => entity.ToTable("USECASE").HasKey(e => e.CODIGO));

        modelBuilder.Entity<USUARIO>(entity => entity.ToTable("USUARIOS").HasKey(e => e.NUMERO));

        modelBuilder.Entity<ZONA>(entity => entity.ToTable("ZONAS").HasKey(e => e.NUMERO));

        // Yes/no columns are BOOLEAN in the database; their properties are numbers (0 or 1), as callers compare them.
        var yesNo = new ValueConverter<short, bool>(v => v != 0, v => v ? (short)1 : (short)0);
        foreach (var (entity, properties) in YesNoColumns)
        {
            foreach (var property in properties)
            {
                modelBuilder.Entity(entity).Property(property).HasConversion(yesNo);
            }
        }

        foreach (var entityType in modelBuilder.Model.GetEntityTypes())
        {
            // Keys are numbered by the application, so EF sends every key value it is given.
            foreach (var property in entityType.FindPrimaryKey()?.Properties ?? new List<IMutableProperty>())
            {
                property.ValueGenerated = ValueGenerated.Never;
            }
            // Each column is named as the table class's property: NUMERO_ for NUMERO.
            foreach (var property in entityType.GetProperties())
            {
                property.SetColumnName(property.GetColumnName() + "_");
            }
        }
    }

    private static readonly (System.Type Entity, string[] Properties)[] YesNoColumns =
    {
        (typeof(ARTICULO), new[] { "MUESTK", "ESCOMP", "CONSER", "CALCAN", "MUELIS", "SINDTO", "SINPRE", "SINIVA", "CONAUT", "CONLOTE", "VTAWEB", "CONPIC", "ESLIQUI" }),
        (typeof(ASIENTO), new[] { "OCULTA", "PRESUP" }),
        (typeof(CENTROS_COSTO), new[] { "DESHAB" }),
        (typeof(CHEQUESPRO), new[] { "NOALAO" }),
        (typeof(COMPROBANTE), new[] { "AFESAL", "AFESTK", "AFEREA", "DESCPR" }),
        (typeof(CUEBANCO), new[] { "DESHAB" }),
        (typeof(CUENTA), new[] { "HABILI", "BOOLE1", "BOOLE2", "NOPERC" }),
        (typeof(DEPOSITO), new[] { "CASCEN", "LOCVEN", "FABRIC", "ADMINI" }),
        (typeof(DETMOVCONTABLE), new[] { "ESHIJO" }),
        (typeof(DETMOVNOCONART), new[] { "ESHIJO" }),
        (typeof(EMPRESA), new[] { "HABILI" }),
        (typeof(LISTAPRECIO), new[] { "FACSUB", "EXCLUS" }),
        (typeof(PERUSUARIO), new[] { "HABILI" }),
        (typeof(PLANCUENTA), new[] { "HABILI", "CUECAJ", "GENCTA", "PRORRA", "RESUMI", "CUEDES", "PRESUP", "PERCEP" }),
        (typeof(SERIALE), new[] { "ESLOTE" }),
        (typeof(TIPOCUENTum), new[] { "ESDEUD" }),
        (typeof(UBICACIONES_ART), new[] { "PICKING", "ROBOT", "SINCTRL", "SINUSO" }),
        (typeof(USECASE), new[] { "BLOQUE", "ESNODO", "OCULTA" }),
        (typeof(USUARIO), new[] { "HABILI", "ESROOT", "MFA_HABILITADO", "MFA_FORZAR_REENROL" }),
    };
}
