# Placeholder of the NOEMI SketchUp tool's loader, which NOEMI_ent's plug-in settings (FM_ParamPluginCAD) copy
# into %APPDATA%\SketchUp\SketchUp <version>\SketchUp\Plugins, and whose presence there tells NOEMI_ent that the
# SketchUp plug-in is installed (VersionSKP). The SketchUp tool itself is not in this repository: nothing loads.
