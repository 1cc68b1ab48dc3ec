-- Tables of the Step 2 page: users and their profiles, carts, and the lookups of the choice lists.
CREATE TABLE users (
    login_name varchar(256) PRIMARY KEY,
    user_id varchar(64) NOT NULL UNIQUE,
    unique_identifier_id integer NOT NULL
);

CREATE TABLE profiles (
    login_name varchar(256) PRIMARY KEY,
    cart_id integer NOT NULL DEFAULT 0,
    promotion_id integer NOT NULL DEFAULT 0,
    submission_id integer NOT NULL DEFAULT 0
);

CREATE TABLE promotions (
    promotion_id serial PRIMARY KEY,
    name varchar(100) NOT NULL
);

-- One row a dealer location, taking part in a promotion from start_date through end_date.
CREATE TABLE dealers (
    dealer_id serial PRIMARY KEY,
    promotion_id integer NOT NULL REFERENCES promotions,
    state varchar(2) NOT NULL,
    city varchar(100) NOT NULL,
    name varchar(100) NOT NULL,
    location varchar(200) NOT NULL,
    start_date date NOT NULL,
    end_date date NOT NULL
);

CREATE TABLE tire_brands (
    brand_id serial PRIMARY KEY,
    name varchar(100) NOT NULL UNIQUE
);

CREATE TABLE tire_models (
    tire_model_id serial PRIMARY KEY,
    promotion_id integer NOT NULL REFERENCES promotions,
    brand_id integer NOT NULL REFERENCES tire_brands,
    name varchar(100) NOT NULL
);

CREATE TABLE tire_sizes (
    tire_size_id serial PRIMARY KEY,
    tire_model_id integer NOT NULL REFERENCES tire_models,
    size varchar(30) NOT NULL
);

CREATE TABLE vehicle_years (
    year_id serial PRIMARY KEY,
    promotion_id integer NOT NULL REFERENCES promotions,
    year integer NOT NULL
);

CREATE TABLE vehicle_makes (
    make_id serial PRIMARY KEY,
    name varchar(100) NOT NULL
);

CREATE TABLE vehicle_models (
    model_id serial PRIMARY KEY,
    make_id integer NOT NULL REFERENCES vehicle_makes,
    year_id integer NOT NULL REFERENCES vehicle_years,
    name varchar(100) NOT NULL
);

CREATE TABLE soccer_leagues (
    league_id serial PRIMARY KEY,
    promotion_id integer NOT NULL REFERENCES promotions,
    name varchar(100) NOT NULL
);

-- A claim's cart with its Step 2 values; a dealer_id of 0 means none are saved yet.
CREATE TABLE carts (
    cart_id serial PRIMARY KEY,
    dealer_state varchar(2) NOT NULL DEFAULT '',
    dealer_city varchar(100) NOT NULL DEFAULT '',
    dealer_name varchar(100) NOT NULL DEFAULT '',
    dealer_id integer NOT NULL DEFAULT 0,
    dealer_name_other varchar(100) NOT NULL DEFAULT '',
    invoice_number varchar(50) NOT NULL DEFAULT '',
    purchase_date date NOT NULL DEFAULT '0001-01-01',
    tire_size_id integer NOT NULL DEFAULT 0,
    tire_model varchar(100) NOT NULL DEFAULT '',
    tire_model_other varchar(100) NOT NULL DEFAULT '',
    tire_size_other varchar(30) NOT NULL DEFAULT '',
    vehicle_year_id integer NOT NULL DEFAULT 0,
    vehicle_make_id integer NOT NULL DEFAULT 0,
    vehicle_model_id integer NOT NULL DEFAULT 0,
    soccer_league_id integer NOT NULL DEFAULT 0,
    soccer_rebate_code varchar(50) NOT NULL DEFAULT '',
    brand_id integer NOT NULL DEFAULT 0
);
