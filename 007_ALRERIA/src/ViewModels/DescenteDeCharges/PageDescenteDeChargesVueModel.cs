namespace ALRERIA.ViewModels.DescenteDeCharges {
}
