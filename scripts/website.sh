#!/usr/bin/env bash
# Deploys the web client (023_EvlaVia: the site and its REST API /MelranexAPI) and starts it on 127.0.0.1 under Mono's
# ASP.NET server, with the SQL Server stand-in (scripts/sqlserver.sh) and the file-server stand-in (port 3831) it uses.
# Debian's xsp4 (4.2) cannot start under Debian's Mono 6.8 (its web source holds a Mono.Security TLS type that Mono 6.8
# no longer has), so the site runs under the same XSP family's FastCGI server (mono-fastcgi-server4) behind nginx.
# Usage: scripts/website.sh [start|stop]. Settings (environment): EVLAVIA_PORT (8080; the FastCGI server takes the
# port 1000 above it), EVLAVIA_SITE (~/.evlavia-site: the deployed site), WEBADMIN_STATE (~/.webadministration: the
# IIS stand-in's state, where the site is registered as 017's installer registers it, so that 017's service grid shows
# and starts/stops it), and scripts/sqlserver.sh's SQLSTANDIN_PORT, SQLSTANDIN_DATA, DVSB_DB.
set -e
root="$(cd "$(dirname "$0")/.." && pwd)"
port="${EVLAVIA_PORT:-8080}"
site="${EVLAVIA_SITE:-$HOME/.evlavia-site}"
src="$root/023_EvlaVia/src"
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
state="${WEBADMIN_STATE:-$HOME/.webadministration}"
name="$(sed -n 's/.*<add key="WebSite" value="\([^"]*\)".*/\1/p' "$src/Web.config")"
run="$state-$name"   # the IIS stand-in's folder of the site's processes and nginx (stubs/WebAdministration)

fcgi=$((port + 1000))
stop() {
  # the FastCGI server runs in a process group of its own (xvfb-run, Xvfb, mono): the group is ended
  [ -f "$run/site.pid" ] && { kill -- "-$(cat "$run/site.pid")" 2>/dev/null || true; }
  for p in "$run/site.pid" "$run/nginx.pid.own" "$site-fileserver.pid"; do [ -f "$p" ] && { kill "$(cat "$p")" 2>/dev/null || true; }; rm -f "$p"; done
  return 0
}
if [ "$1" = "stop" ]; then stop; exit 0; fi
stop

[ -f "$src/bin/Debug/net48/EvlaVia.dll" ] || dotnet build "$src/EvlaVia.csproj" -v q -nologo
"$root/scripts/sqlserver.sh"
if ! listening 3831; then
  fs="$root/stubs/FileServer/bin/Debug/net48/FileServer.exe"
  [ -f "$fs" ] || dotnet build "$root/stubs/FileServer/FileServer.csproj" -v q -nologo
  nohup mono "$fs" >"$site-fileserver.log" 2>&1 &
  echo $! >"$site-fileserver.pid"
fi

# the site: markup, settings, themes and images beside the compiled assemblies in bin/
# a Web.config already deployed keeps the settings 017 (the site's manager) wrote into it across a restart
kept=""; [ -f "$site/Web.config" ] && kept="$(mktemp)" && cp "$site/Web.config" "$kept"
rm -rf "$site" "$run" && mkdir -p "$site/bin" "$site/Upload" "$site/Temp" "$site/EmailImages"
cp "$src"/bin/Debug/net48/*.dll "$site/bin/"
cp "$src"/*.aspx "$src"/*.ashx "$src"/*.svc "$src/Global.asax" "$src/Web.config" "$site/"
mkdir -p "$site/Controls" && cp "$src"/Controls/*.ascx "$site/Controls/"
mkdir -p "$site/eForms" && cp "$src"/eForms/* "$site/eForms/"   # the e-form pages (eForms/DataCollect.aspx ...)
mkdir -p "$site/SignRequest" && cp "$src"/SignRequest/*.aspx "$src"/SignRequest/*.html "$site/SignRequest/"   # Sign.html: the signing pad
ln -s ../Upload "$site/SignRequest/Upload"   # the signing (Main.sign_document) writes to "Upload" beside the page that calls it
mkdir -p "$site/web_Digi_Sign" && cp "$src"/web_Digi_Sign/*.aspx "$site/web_Digi_Sign/"
cp -r "$src/App_Themes" "$src/images" "$src/css" "$src/js" "$site/"
# the workflow designer's drawing (Workflow_Designer.aspx frames it): the desktop designer's page, 018's htmworkflow.html
cp "$root/018_dvWorkflow/src/htmworkflow.html" "$site/" && cp "$root/018_dvWorkflow/src/js/info.png" "$site/js/"
ln -s images "$site/Images"   # the pages name the folder in both cases (Images\Search\..., images/...)
# the installer's part: it records that it made the site (InstallbyUs, read by 017's service grid)
if [ -n "$kept" ]; then mv "$kept" "$site/Web.config"; else sed -i 's|<appSettings>|<appSettings>\n    <add key="InstallbyUs" value="True" />|' "$site/Web.config"; fi
sed -i "s/Data Source=127.0.0.1,[0-9]*;/Data Source=127.0.0.1,${SQLSTANDIN_PORT:-14333};/; s/Initial Catalog=DVSB;/Initial Catalog=${DVSB_DB:-DVSB};/" "$site/Web.config"
# the DVSBSA password (scripts/sqlserver.sh's DVSB_SAPWD) as 017's installer writes it: encrypted through GalbeRio
pw="$(cd "$root/004_GalbeRio/src/bin/Debug/net48" && DVSB_SAPWD="${DVSB_SAPWD:-standin}" csharp -r:GalbeRio.dll -e 'System.Console.Write(GalbeRio.ModMain.EncryptString(System.Environment.GetEnvironmentVariable("DVSB_SAPWD"), "1m22vvv5"))')"
sed -i "s|;Password=\"|;Password=$pw\"|" "$site/Web.config"

# under Xvfb: the shared libraries (GalbeRio, JalraVex) are Windows Forms projects whose start needs a display
MONO_IOMAP=all setsid nohup xvfb-run -a fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$fcgi >"$site.log" 2>&1 &
mkdir -p "$run/logs"
echo $! >"$run/site.pid"
cat >"$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/logs/error.log;
events { worker_connections 64; }
http {
  access_log $run/logs/access.log;
  client_body_temp_path $run/body; fastcgi_temp_path $run/fastcgi; proxy_temp_path $run/proxy;
  uwsgi_temp_path $run/uwsgi; scgi_temp_path $run/scgi;
  client_max_body_size 30m;
  charset utf-8;   # Mono writes the pages in UTF-8 (its default response encoding) but names no charset
  server {
    listen 127.0.0.1:$port;
    root $site;
    index Default.aspx;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_read_timeout 600;
      fastcgi_pass 127.0.0.1:$fcgi;
    }
  }
}
CONF
nohup nginx -p "$run" -c "$run/nginx.conf" >"$run/logs/stdout.log" 2>&1 &
echo $! >"$run/nginx.pid.own"
# the installer's registration: the application pool (017's MelranexAppPool) and the site on its port and folder
touch "$state"
{ grep -v -e '^pool|MelranexAppPool|' -e "^site|$name|" -e "^app|$name|" "$state" || true
  echo "pool|MelranexAppPool||||Started"; echo "site|$name|$port|$site|MelranexAppPool|"; } >"$state.new" && mv "$state.new" "$state"
for i in $(seq 1 600); do listening "$port" && listening "$fcgi" && break; sleep 0.1; done
listening "$fcgi" || { cat "$site.log"; exit 1; }
# the first request starts the application; until it runs, a page asked for in another case (a shared link's
# sharedlink.aspx) is not found: the login page starts it
(exec 3<>"/dev/tcp/127.0.0.1/$port" && printf 'GET /Default.aspx HTTP/1.0\r\nHost: 127.0.0.1\r\n\r\n' >&3 && timeout 300 cat <&3 >/dev/null) 2>/dev/null || true
echo "EvlaVia on http://127.0.0.1:$port/Default.aspx (REST API http://127.0.0.1:$port/MelranexAPI/)"
